''' <summary>
''' Exports an image by copying the file unchanged, or, when fitting to print is requested and the
''' image exceeds the template crop size times 12 on both sides, by reducing it and saving it with
''' the given JPEG quality.
''' </summary>
Public Class ImageUtil


    Public Shared Sub ExportFile(sourceFileName As String, destFileName As String, template As TemplateProperty, isFitImagesToPrint As Boolean, jpgQualityPercent As Integer)
        If isFitImagesToPrint Then
            Dim stream As IO.Stream = New IO.FileStream(sourceFileName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim bitmap As Bitmap = Nothing
            Try
                ' The decoded image is copied into a new Bitmap, so the copy stays usable after
                ' the stream is closed.
                Using decoded As Image = Image.FromStream(stream)
                    bitmap = New Bitmap(decoded)
                End Using
            Finally
                stream.Close()
            End Try
            stream = Nothing

            Dim dpi As Integer = 12
            Dim width As Integer = Math.Floor(template.CropWidth * dpi)
            Dim height As Integer = Math.Floor(template.CropHeight * dpi)
            ' Both sides must exceed the limit: CropWidth 50 and CropHeight 40 give 600 by 480, so
            ' a 1000 by 400 image is copied, not reduced.
            If bitmap.Width > width AndAlso bitmap.Height > height Then
                ImageFunctions.Reduce(bitmap, width, height)
                ImageFunctions.SaveImage(destFileName, bitmap, jpgQualityPercent)
            Else
                ' No overwrite flag is passed, so File.Copy throws if destFileName already exists.
                IO.File.Copy(sourceFileName, destFileName)
            End If

            bitmap.Dispose()
            bitmap = Nothing

            GC.Collect()
        Else
            IO.File.Copy(sourceFileName, destFileName)
        End If
    End Sub

End Class
