' Builds low-resolution copies of images in a folder or of a single image, shrinks images for
' upload, and provides helpers that rotate bitmaps, tint them with a colour matrix and draw
' template frames. MakeLowResDir and MakeLowResFile do the same steps for each image. A GIF is
' first rewritten as 32bpp premultiplied ARGB. The EXIF orientation is then applied, and an
' oversized image is optionally shrunk. Each step saves over the source file before the result
' goes to CreateLowresAndLowresresize under a LOWRES folder with a LOWRESRESIZE child. Folder
' processing shares the module's mProgressForm and ProgressPercentageChanged event: the stop flag
' is cleared at the start and checked after every file. The ByRef rotation helpers dispose the
' caller's bitmap and hand back a new one sized to the rotated bounds.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Module ImageFunctions

#Region "Make LowRes"
    ''' <summary>
    ''' Only files directly inside srcDirPath are read, not subfolders. The result is True only when
    ''' LOWRES still holds at least one file after the loop. _width and _height are passed unchanged
    ''' to CreateLowresAndLowresresize.
    ''' </summary>
    Public Function MakeLowResDir(ByVal srcDirPath As String, _
                                  ByVal isReduceHR As Boolean, ByVal _width As Long, ByVal _height As Long, ByVal isAutoRotate As Boolean, Optional ByVal isShowProgress As Boolean = True) As Boolean
        If Not System.IO.Directory.Exists(srcDirPath) Then
            Return False
        End If
        Dim img As Bitmap
        Dim writer As StreamWriter
        ' These limits apply only when isReduceHR is set; the worked example is in the comment
        ' inside the loop.
        Dim _maxWidth As Integer = 9000
        Dim _maxHeight As Integer = 4500
        Dim newWidth, newHeight As Integer
        Dim prop As Double
        Dim i As Integer
        Dim Orientation As Integer
        Dim ext As String
        Dim lowresDir As String = srcDirPath + "\LOWRES"
        ' Both folders are created before any image is read, so they exist even if nothing
        ' qualifies; the check after the loop removes an empty LOWRES again.
        If Not Directory.Exists(lowresDir) Then Directory.CreateDirectory(lowresDir)
        If Not Directory.Exists(lowresDir + "\LOWRESRESIZE") Then Directory.CreateDirectory(lowresDir + "\LOWRESRESIZE")
        Dim srcFiles() As String = Directory.GetFiles(srcDirPath)
        ' Cleared here so that a stop requested during an earlier run doesn't end this one at its
        ' first file.
        mProgressForm.isStop = False
        If srcFiles.Length > 0 Then
            If isShowProgress Then mProgressForm.SetProgressBarVisible(srcFiles.Length, True)
        End If
        For i = 0 To srcFiles.Length - 1
            ' Lets the form handle pending input between files, which is how a stop click can set
            ' isStop while the loop runs.
            Application.DoEvents()
            ext = IO.Path.GetExtension(srcFiles(i)).ToLower
            ' Files with other extensions are skipped but still advance the progress bar and the
            ' percentage event.
            If ext = ".jpg" Or ext = ".jpeg" Or ext = ".bmp" Or ext = ".gif" Or ext = ".frg" Or ext = ".tif" Or ext = ".tiff" Or ext = ".png" Or ext = ".pfx" Then
                Try
                    ' The GIF is copied into a new 32bpp premultiplied ARGB bitmap. The loaded GIF
                    ' is disposed before SaveImage, which releases the file that Image.FromFile
                    ' keeps open, and the file is then saved over its own path. The reload on the
                    ' next step reads this rewritten file.
                    If ext = ".gif" Then
                        Dim gifImage As Bitmap = Image.FromFile(srcFiles(i).Replace("\", IO.Path.DirectorySeparatorChar))
                        img = New Bitmap(gifImage.Width, gifImage.Height, PixelFormat.Format32bppPArgb)
                        PasteBitMap(gifImage, img, 0, 0, img.Width, img.Height)
                        gifImage.Dispose()
                        gifImage = Nothing
                        ImageFunctions.SaveImage(srcFiles(i), img, 100)
                        img.Dispose()
                        img = Nothing
                    End If
                    ' The file stays locked until img is disposed, so every later save to the same
                    ' path first replaces img with a fresh bitmap.
                    img = Image.FromFile(srcFiles(i).Replace("\", IO.Path.DirectorySeparatorChar))
                    If isAutoRotate Then
                        Orientation = GetImageOrientation(img)
                    Else
                        Orientation = -1
                    End If
                    ' Only EXIF orientations 3, 6 and 8 are handled: 180°, 90° and 270° clockwise
                    ' turns. Mirrored values and -1 (no tag, or auto-rotate off) leave the image
                    ' as loaded.
                    If Orientation = 3 Or Orientation = 6 Or Orientation = 8 Then
                        If Orientation = 3 Then
                            img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                        ElseIf Orientation = 6 Then
                            img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        ElseIf Orientation = 8 Then
                            img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        End If
                        'flip pixels
                        Dim rotImage As New Bitmap(img.Width, img.Height, img.PixelFormat)
                        ' The turned pixels go into a fresh bitmap of the same size and format. It
                        ' carries none of img's property items, including the orientation tag.
                        ' Disposing img afterwards unlocks the source so the next SaveImage can
                        ' overwrite it.
                        PasteBitMap(img, rotImage, 0, 0, rotImage.Width, rotImage.Height)
                        img.Dispose()
                        img = Nothing
                        GC.Collect()
                        img = rotImage
                        ImageFunctions.SaveImage(srcFiles(i), img, 100)
                    End If

                    If isReduceHR Then 'resize HR image
                        ' The side furthest over its limit is scaled to it. For example, 10000x4000 gives
                        ' prop 1.111 and 9000x3600; a portrait 3000x6000 gives prop 1.333 and
                        ' 2250x4500. Integer assignment rounds the results.
                        If img.Width > _maxWidth Or img.Height > _maxHeight Then
                            If img.Width / _maxWidth > img.Height / _maxHeight Then
                                prop = img.Width / _maxWidth
                            Else
                                prop = img.Height / _maxHeight
                            End If
                            newWidth = img.Width / prop
                            newHeight = img.Height / prop
                            ' The img left after Reduce is what is saved over the source and
                            ' passed to the low-res step.
                            ImageFunctions.Reduce(img, newWidth, newHeight)
                            ImageFunctions.SaveImage(srcFiles(i), img, 100)
                        End If
                    End If
                    ' Output name is LOWRES\ plus the source file name, so an existing output with
                    ' that name is the target again on a rerun.
                    CreateLowresAndLowresresize(lowresDir + "\" + IO.Path.GetFileName(srcFiles(i)), img, _width, _height)
                    img.Dispose()
                    img = Nothing
                    GC.Collect()
                Catch ex As Exception
                    If Not img Is Nothing Then
                        img.Dispose()
                        img = Nothing
                    End If
                    If isReduceHR Then
                        ' The log goes beside the folder that holds \Work: the last "\Work" is cut
                        ' from the file's folder, so C:\Job\Work\a.jpg logs to C:\Job\LowRes.log.
                        ' A folder path without "\Work" logs to that folder itself. Failures are
                        ' logged only when isReduceHR is set.
                        writer = File.AppendText(GetLowResLogPath(srcFiles(i)))
                        writer.WriteLine("Can't open the file " & srcFiles(i))
                        writer.Close()
                    End If
                End Try
            End If
            ' A stop deletes the whole LOWRES folder recursively, including files made earlier in
            ' this run, so the function then returns False.
            If mProgressForm.isStop Then
                System.IO.Directory.Delete(lowresDir, True)
                Exit For
            End If
            mProgressForm.IncreaseProgressBar()
            If srcFiles.Length > 0 Then
                ' The value is the share of files started, 0-based: for 4 files it reports 0,
                ' 0.25, 0.5 and 0.75.
                RaiseEvent ProgressPercentageChanged(i / srcFiles.Length)
            End If
        Next
        ' Only files directly in LOWRES are counted; if there are none, the folder and its
        ' LOWRESRESIZE child are removed together.
        If Not System.IO.Directory.Exists(lowresDir) Then
            MakeLowResDir = False
        ElseIf System.IO.Directory.GetFiles(lowresDir).Length = 0 Then
            System.IO.Directory.Delete(lowresDir, True)
            MakeLowResDir = False
        Else
            MakeLowResDir = True
        End If
        If srcFiles.Length > 0 Then
            ' Hidden whenever there were files, even if isShowProgress kept it from being shown.
            mProgressForm.SetProgressBarUnvisible()
        End If
    End Function

    ''' <summary>
    ''' Same steps as MakeLowResDir for one file, with no progress or stop handling. An oversized
    ''' image is shrunk by copying it into a smaller bitmap rather than through Reduce.
    ''' </summary>
    Public Sub MakeLowResFile(ByVal FileName As String, _
                              ByVal isReduceHR As Boolean, ByVal _Width As Integer, ByVal _Height As Integer, ByVal isAutoRotate As Boolean)
        If Not System.IO.File.Exists(FileName) Then Exit Sub
        Dim _maxWidth As Integer = 9000
        Dim _maxHeight As Integer = 4500
        Dim newWidth, newHeight As Integer
        Dim prop As Double
        Dim ext As String
        Dim img, workImage As Bitmap
        Dim writer As StreamWriter
        Dim Orientation As Integer
        ' LOWRES is created next to the file, so several single-file calls on one folder share it.
        Dim ChildDirName As String = IO.Path.GetDirectoryName(FileName) + "\LOWRES"
        If Not Directory.Exists(ChildDirName) Then Directory.CreateDirectory(ChildDirName)
        If Not Directory.Exists(ChildDirName + "\LOWRESRESIZE") Then Directory.CreateDirectory(ChildDirName + "\LOWRESRESIZE")
        ext = IO.Path.GetExtension(FileName).ToLower
        If ext = ".jpg" Or ext = ".jpeg" Or ext = ".bmp" Or ext = ".gif" Or ext = ".frg" Or ext = ".tif" Or ext = ".tiff" Or ext = ".png" Or ext = ".pfx" Then
            Try
                If ext = ".gif" Then
                    workImage = Bitmap.FromFile(FileName.Replace("\", IO.Path.DirectorySeparatorChar))
                    img = New Bitmap(workImage.Width, workImage.Height, PixelFormat.Format32bppPArgb)
                    PasteBitMap(workImage, img, 0, 0, img.Width, img.Height)
                    workImage.Dispose()
                    workImage = Nothing
                    ImageFunctions.SaveImage(FileName, img, 100)
                    img.Dispose()
                    img = Nothing
                End If

                img = Bitmap.FromFile(FileName.Replace("\", IO.Path.DirectorySeparatorChar))
                If isAutoRotate Then
                    Orientation = GetImageOrientation(img)
                Else
                    Orientation = -1
                End If
                If Orientation = 3 Or Orientation = 6 Or Orientation = 8 Then
                    If Orientation = 3 Then
                        img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    ElseIf Orientation = 6 Then
                        img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    ElseIf Orientation = 8 Then
                        img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End If
                    'flip pixels
                    workImage = New Bitmap(img.Width, img.Height, img.PixelFormat)
                    ' As in MakeLowResDir, the copy drops img's property items and disposing img
                    ' unlocks the file before it is saved over.
                    PasteBitMap(img, workImage, 0, 0, workImage.Width, workImage.Height)
                    img.Dispose()
                    img = Nothing
                    GC.Collect()
                    img = workImage
                    ImageFunctions.SaveImage(FileName, img, 100)
                End If

                If isReduceHR Then 'resize HR image
                    If img.Width > _maxWidth Or img.Height > _maxHeight Then
                        ' Example: 12000x4500 gives width ratio 1.333 against height ratio 1.0, so
                        ' prop is 1.333 and the new size 9000x3375.
                        If img.Width / _maxWidth > img.Height / _maxHeight Then
                            prop = img.Width / _maxWidth
                        Else
                            prop = img.Height / _maxHeight
                        End If
                        newWidth = img.Width / prop
                        newHeight = img.Height / prop
                        ' The smaller bitmap keeps img's pixel format; PasteBitMap is given its
                        ' full width and height as the target area.
                        workImage = New Bitmap(newWidth, newHeight, img.PixelFormat)
                        PasteBitMap(img, workImage, 0, 0, workImage.Width, workImage.Height)
                        img.Dispose()
                        img = Nothing
                        img = workImage
                        ImageFunctions.SaveImage(FileName, img, 100)
                    End If
                End If
                ' img here is the loaded, turned or shrunk bitmap, whichever step ran last.
                CreateLowresAndLowresresize(ChildDirName + "\" + IO.Path.GetFileName(FileName), img, _Width, _Height)
                img.Dispose()
                img = Nothing
            Catch ex As Exception
                If Not img Is Nothing Then
                    img.Dispose()
                    img = Nothing
                End If
                If isReduceHR Then
                    ' The log path is built inline by cutting the last "\Work" from the file's
                    ' folder and adding \LowRes.log.
                    writer = File.AppendText((IO.Path.GetDirectoryName(FileName).Clone()).Remove(IO.Path.GetDirectoryName(FileName).LastIndexOf("\Work"), "\Work".Length) & "\LowRes.log")
                    writer.WriteLine("Can't open the file " & FileName)
                    writer.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Scans the property items for tag 0x112, the EXIF Orientation tag, and returns the first byte
    ''' of its value. It returns -1 when the image has no such tag.
    ''' </summary>
    Private Function GetImageOrientation(ByRef img As System.Drawing.Bitmap) As Integer
        For j As Integer = 0 To img.PropertyItems.Length - 1
            If img.PropertyItems(j).Id = &H112 Then
                Return img.PropertyItems(j).Value(0)
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' LastIndexOf here is case-sensitive and matches any folder name starting with Work.
    ''' C:\Job\Workshop\a.jpg gives C:\Jobshop\LowRes.log, while C:\Job\work\a.jpg keeps "\work".
    ''' </summary>
    Private Function GetLowResLogPath(ByVal filePath As String) As String
        Dim dirPath As String = IO.Path.GetDirectoryName(filePath)
        Dim workPos As Integer = dirPath.LastIndexOf("\Work")
        If workPos >= 0 Then dirPath = dirPath.Remove(workPos, "\Work".Length)
        Return dirPath & "\LowRes.log"
    End Function

#End Region

#Region "Make Upload"
    ''' <summary>
    ''' Each aUpload entry is read late-bound for FileName, Width and Height. SrcDirPath is joined
    ''' to FileName without a separator, so it must end with one. Each image is shrunk if needed and
    ''' saved back to its own path. cancelFlag is checked before each entry; cancelling returns at
    ''' once and leaves the bar where it was.
    ''' </summary>
    Public Sub MakeUploadDir(ByVal SrcDirPath As String, ByRef aUpload As ArrayList, ByRef prbTotalUpload As ProgressBar, ByRef cancelFlag As Boolean)
        If Not Directory.Exists(SrcDirPath) Then Exit Sub
        Dim UploadImage, ResizeImage As Bitmap
        Dim prop As Double
        Dim i As Integer
        Dim _maxWidth As Integer = 3308 '11 inch * 300 dpi, portion 21 / 29.7(for A4) * 300 dpi = 2105.7(width), 3307.9(height)
        Dim _maxHeight As Integer = 2205 '7.5 inch * 300 dpi, portion 14.8 / 21(for A5) * 300 dpi = 2205.4, 3108
        Dim width, height As Integer
        Dim newWidth, newHeight As Integer
        prbTotalUpload.Minimum = 0
        prbTotalUpload.Maximum = 100
        For i = 0 To aUpload.Count - 1
            If cancelFlag Then
                Exit Sub
            End If
            Application.DoEvents()
            ' The bar covers only 50 to 100 here. With 4 entries it reads 50, 62, 75 and 88,
            ' because assigning the Double to Value rounds halves to even.
            prbTotalUpload.Value = 50 + (i / aUpload.Count) * 50
            Try
                UploadImage = CType(Image.FromFile((SrcDirPath & aUpload(i).FileName).Replace("\", IO.Path.DirectorySeparatorChar)), Bitmap)
                ' An entry with Width 0 or less is saved without resizing. Otherwise each limit is
                ' capped at ten times the entry's size: Width 200 and Height 150 give limits
                ' 2000x1500 instead of 3308x2205.
                If aUpload(i).Width > 0 Then
                    width = _maxWidth
                    height = _maxHeight
                    If width > aUpload(i).Width * 10 Then
                        width = aUpload(i).Width * 10
                    End If
                    If height > aUpload(i).Height * 10 Then
                        height = aUpload(i).Height * 10
                    End If
                    ' The side furthest over its limit sets the ratio. A 4000x3000 image against
                    ' 2000x1500 gives prop 2 and 2000x1500.
                    If UploadImage.Width > width OrElse UploadImage.Height > height Then 'resize HR image
                        If UploadImage.Width / width > UploadImage.Height / height Then
                            prop = UploadImage.Width / width
                        Else
                            prop = UploadImage.Height / height
                        End If
                        newWidth = UploadImage.Width / prop
                        newHeight = UploadImage.Height / prop
                        ' GetThumbnailImage produces the new size; the abort callback and data
                        ' pointer are passed as Nothing and IntPtr.Zero, which the call takes when
                        ' no abort check is used.
                        ResizeImage = CType(UploadImage.GetThumbnailImage(newWidth, newHeight, Nothing, System.IntPtr.Zero), Bitmap)
                        UploadImage.Dispose()
                        UploadImage = Nothing
                        GC.Collect()
                        UploadImage = ResizeImage
                    End If
                End If
                ' Saved back to the path it was loaded from whether or not it was resized.
                SaveImage(SrcDirPath & aUpload(i).FileName, UploadImage, 100)
                UploadImage.Dispose()
                UploadImage = Nothing
                GC.Collect()
            Catch ex As Exception
                If Not UploadImage Is Nothing Then
                    UploadImage.Dispose()
                    UploadImage = Nothing
                End If
            End Try
        Next
        prbTotalUpload.Value = 100
    End Sub
#End Region

#Region "RotateFlip image"
    ''' <summary>
    ''' The file is opened read-only and its image copied into a new Bitmap. This lets the stream
    ''' close before SaveCrop writes the rotated or flipped result over the same path.
    ''' </summary>
    Public Sub RotateFlipImage(ByVal ImagePath As String, ByVal _RotateFlipType As RotateFlipType)
        Dim FS As IO.Stream
        Dim TmpBitmap As Bitmap
        FS = New FileStream(ImagePath, FileMode.Open, FileAccess.Read)
        TmpBitmap = New Bitmap(System.Drawing.Image.FromStream(FS))
        FS.Close()
        FS = Nothing
        TmpBitmap.RotateFlip(_RotateFlipType)
        SaveCrop(ImagePath, TmpBitmap)
        TmpBitmap.Dispose()
        TmpBitmap = Nothing
    End Sub
#End Region

#Region "Rotate image"
    ''' <summary>
    ''' Rotates by _Angle degrees about the image centre onto a canvas just large enough for the
    ''' rotated rectangle, then swaps the result into the caller's variable. Angle 0 keeps the size
    ''' and uses zero offsets.
    ''' </summary>
    Public Sub RotateImage(ByRef RotBitMap As Bitmap, ByVal _Angle As Integer)
        If RotBitMap Is Nothing Then
            Exit Sub
        End If
        Dim offsetX, offsetY As Integer
        Dim destWidth As Integer = RotBitMap.Width
        Dim destHeight As Integer = RotBitMap.Height
        Dim m1 As Matrix = New Matrix()
        ' This first matrix is only used to measure the rotated rectangle's bounds.
        m1.RotateAt(_Angle, New PointF(RotBitMap.Width / 2, RotBitMap.Height / 2))
        Dim gPath As GraphicsPath = New GraphicsPath()
        Dim r1 As New Rectangle(0, 0, RotBitMap.Width, RotBitMap.Height)
        gPath.AddRectangle(r1)
        gPath.Transform(m1)
        ' GetBounds gives Single sizes that are rounded on assignment. At 45° a 100x100 image
        ' gives about 141.42, so 141x141.
        destWidth = gPath.GetBounds().Width
        destHeight = gPath.GetBounds().Height
        ' Centres the source on the new canvas. At 45° on 100x100, (141-100)/2 = 20.5 rounds to
        ' 20. At 90° on 100x50 the bounds are 50x100, so offsetX is -25 and offsetY is 25.
        offsetX = (destWidth - RotBitMap.Width) / 2
        offsetY = (destHeight - RotBitMap.Height) / 2
        m1.Dispose()
        m1 = Nothing
        m1 = New Matrix()
        ' The rotation point is the source centre after the offset, which is the canvas centre.
        ' For 100x50 at 90° it is (-25+50, 25+25) = (25, 50), the middle of the 50x100 canvas.
        m1.RotateAt(_Angle, New PointF(offsetX + RotBitMap.Width / 2, offsetY + RotBitMap.Height / 2))
        Dim dest As Bitmap = New Bitmap(destWidth, destHeight)
        Dim grDest As Graphics = Graphics.FromImage(dest)
        GraphicsSettings(grDest)
        grDest.Transform = m1
        grDest.DrawImage(RotBitMap, offsetX, offsetY, RotBitMap.Width, RotBitMap.Height)
        grDest.Dispose()
        gPath.Dispose()
        gPath = Nothing
        m1.Dispose()
        m1 = Nothing
        r1 = Nothing
        ' The caller's original bitmap is disposed here, so any other reference to it becomes
        ' unusable once this returns.
        RotBitMap.Dispose()
        RotBitMap = Nothing
        GC.Collect()
        RotBitMap = dest
    End Sub

    ' Rotate an image around a point.
    Public Sub RotateImageAroundPoint(ByRef RotBitMap As Bitmap, ByVal _Angle As Integer, ByVal RotCenterPoint As PointF)
        Dim offsetX, offsetY As Integer
        Dim m1 As New Matrix()
        m1.RotateAt(_Angle, RotCenterPoint)
        Dim gPath As New GraphicsPath()
        Dim rect As New Rectangle(0, 0, RotBitMap.Width, RotBitMap.Height)
        gPath.AddRectangle(rect)
        gPath.Transform(m1)
        ' Despite their names, these hold the rotated bounds' width and height. Only the bounds'
        ' size is used, so the transform alone places the drawing on the canvas.
        offsetX = gPath.GetBounds().Width
        offsetY = gPath.GetBounds().Height
        Dim dest As New Bitmap(offsetX, offsetY)
        Dim grDest = Graphics.FromImage(dest)
        GraphicsSettings(grDest)
        grDest.Transform = m1
        ' The caller's bitmap is drawn at 0,0 through the transform, then disposed and replaced by
        ' dest as in RotateImage.
        grDest.DrawImage(RotBitMap, 0, 0)
        grDest.Dispose()
        gPath.Dispose()
        gPath = Nothing
        m1.Dispose()
        m1 = Nothing
        rect = Nothing
        RotBitMap.Dispose()
        RotBitMap = Nothing
        GC.Collect()
        RotBitMap = dest
    End Sub

    ''' <summary>
    ''' Same geometry as RotateImage, but the source is left intact and the caller owns both the
    ''' source and the returned bitmap.
    ''' </summary>
    Public Function GetRotatedImage(ByVal RotBitMap As Bitmap, ByVal _Angle As Integer) As Bitmap
        Dim offsetX, offsetY As Integer
        Dim destWidth As Integer = RotBitMap.Width
        Dim destHeight As Integer = RotBitMap.Height
        Dim m1 As Matrix = New Matrix()
        m1.RotateAt(_Angle, New PointF(RotBitMap.Width / 2, RotBitMap.Height / 2))
        Dim gPath As GraphicsPath = New GraphicsPath()
        Dim r1 As New Rectangle(0, 0, RotBitMap.Width, RotBitMap.Height)
        gPath.AddRectangle(r1)
        gPath.Transform(m1)
        destWidth = gPath.GetBounds().Width
        destHeight = gPath.GetBounds().Height
        offsetX = (destWidth - RotBitMap.Width) / 2
        offsetY = (destHeight - RotBitMap.Height) / 2
        m1.Dispose()
        m1 = Nothing
        m1 = New Matrix()
        m1.RotateAt(_Angle, New PointF(offsetX + RotBitMap.Width / 2, offsetY + RotBitMap.Height / 2))
        Dim dest As Bitmap = New Bitmap(destWidth, destHeight)
        Dim grDest As Graphics = Graphics.FromImage(dest)
        grDest.Transform = m1
        GraphicsSettings(grDest)
        grDest.DrawImage(RotBitMap, offsetX, offsetY, RotBitMap.Width, RotBitMap.Height)
        grDest.Dispose()
        gPath.Dispose()
        gPath = Nothing
        m1.Dispose()
        m1 = Nothing
        r1 = Nothing
        GC.Collect()
        Return dest
    End Function

    ''' <summary>
    ''' Builds a cursor from a temporary image, such as a GetRotatedImage result, and frees the image.
    ''' </summary>
    Public Function CursorFromBitmap(ByVal bmp As Bitmap) As Cursor
        Try
            ' The icon handle is taken from the bitmap. Finally disposes bmp whether or not the
            ' cursor is created, so the caller must not use bmp afterwards.
            Return New Cursor(bmp.GetHicon)
        Finally
            bmp.Dispose()
        End Try
    End Function
#End Region

#Region "Make image effect"
    ''' <summary>
    ''' Each value is a single bit so effects can be combined in one Integer, but MakeEffect applies
    ''' only one of them. Warm has no matrix of its own and falls to the identity case.
    ''' </summary>
    Enum PicEffect
        None = &H0
        BlackAndWhite = &H1
        GrayScale = &H2
        Negative = &H4
        Sepia = &H8
        Green = &H10
        Blue = &H20
        Pink = &H40
        Rose = &H80
        Old = &H100
        Cold = &H200
        Warm = &H400
    End Enum

    ''' <summary>
    ''' When several bits are set, only the first match is used, in order BlackAndWhite, GrayScale,
    ''' Negative, Sepia, Green, Blue, Pink, Rose, Old, Cold. Sepia Or GrayScale (&amp;H0A) therefore
    ''' gives grayscale. Zero or negative values return without drawing.
    ''' </summary>
    Public Sub MakeEffect(ByRef img As Bitmap, ByVal effect As Integer)
        If effect <= 0 Then Exit Sub
        Dim imgAtr As ImageAttributes = New ImageAttributes()
        Dim clrMatrix As ColorMatrix
        Dim grSmall As Graphics = Graphics.FromImage(img)
        ' image for effect 
        If (effect And PicEffect.BlackAndWhite) = PicEffect.BlackAndWhite Then
            ' GDI+ multiplies the colour as a row vector, so equal rows make every output channel
            ' a weighted sum of r+g+b. Mid-grey (0.5,0.5,0.5) gives red 0.585 and green and blue
            ' 0.495.
            clrMatrix = New ColorMatrix(New Single()() _
                {New Single() {0.39F, 0.33F, 0.33F, 0, 0}, _
                 New Single() {0.39F, 0.33F, 0.33F, 0, 0}, _
                 New Single() {0.39F, 0.33F, 0.33F, 0, 0}, _
                 New Single() {0, 0, 0, 1.0F, 0}, _
                 New Single() {0, 0, 0, 0, 1.0F}})
        ElseIf (effect And PicEffect.GrayScale) = PicEffect.GrayScale Then
            clrMatrix = New ColorMatrix(New Single()() _
                {New Single() {0.333F, 0.333F, 0.333F, 0, 0}, _
                 New Single() {0.333F, 0.333F, 0.333F, 0, 0}, _
                 New Single() {0.333F, 0.333F, 0.333F, 0, 0}, _
                 New Single() {0, 0, 0, 1.0F, 0}, _
                 New Single() {0, 0, 0, 0, 1.0F}})
        ElseIf (effect And PicEffect.Negative) = PicEffect.Negative Then
            ' Each channel becomes 0.48×c + 0.5 through the offset row, so black maps to 0.5 and
            ' white to 0.98.
            clrMatrix = New ColorMatrix(New Single()() _
                {New Single() {0.48F, 0, 0, 0, 0}, _
                 New Single() {0, 0.48F, 0, 0, 0}, _
                 New Single() {0, 0, 0.48F, 0, 0}, _
                 New Single() {0, 0, 0, 1.0F, 0}, _
                 New Single() {0.5F, 0.5F, 0.5F, 0, 1.0F}})
        Else
            If (effect And PicEffect.Sepia) = PicEffect.Sepia Then
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.333F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0.333F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0.333F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})

            ElseIf (effect And PicEffect.Green) = PicEffect.Green Then
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.333F, 0.399F, 0.333F, 0, 0}, _
                     New Single() {0.333F, 0.399F, 0.333F, 0, 0}, _
                     New Single() {0.333F, 0.399F, 0.333F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            ElseIf (effect And PicEffect.Blue) = PicEffect.Blue Then ' Blue Tint
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.399F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0.399F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0.399F, 0.333F, 0.399F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            ElseIf (effect And PicEffect.Pink) = PicEffect.Pink Then ' Pink Tint
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.43F, 0.285F, 0.285F, 0, 0}, _
                     New Single() {0.43F, 0.285F, 0.285F, 0, 0}, _
                     New Single() {0.43F, 0.285F, 0.285F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            ElseIf (effect And PicEffect.Rose) = PicEffect.Rose Then
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.36F, 0.328F, 0.313F, 0, 0}, _
                     New Single() {0.36F, 0.328F, 0.313F, 0, 0}, _
                     New Single() {0.36F, 0.328F, 0.313F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            ElseIf (effect And PicEffect.Old) = PicEffect.Old Then
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.366F, 0.317F, 0.317F, 0, 0}, _
                     New Single() {0.366F, 0.317F, 0.317F, 0, 0}, _
                     New Single() {0.366F, 0.317F, 0.317F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            ElseIf (effect And PicEffect.Cold) = PicEffect.Cold Then
                clrMatrix = New ColorMatrix(New Single()() _
                    {New Single() {0.308F, 0.29F, 0.402F, 0, 0}, _
                     New Single() {0.308F, 0.29F, 0.402F, 0, 0}, _
                     New Single() {0.308F, 0.29F, 0.402F, 0, 0}, _
                     New Single() {0, 0, 0, 1.0F, 0}, _
                     New Single() {0, 0, 0, 0, 1.0F}})
            Else
                ' Reached with only Warm set or with bits outside the enum; the identity matrix
                ' redraws the image unchanged.
                clrMatrix = New ColorMatrix(New Single()() _
                        {New Single() {1, 0, 0, 0, 0}, _
                         New Single() {0, 1, 0, 0, 0}, _
                         New Single() {0, 0, 1, 0, 0}, _
                         New Single() {0, 0, 0, 1, 0}, _
                         New Single() {0, 0, 0, 0, 1}})
            End If
        End If
        ' ColorAdjustType.Bitmap limits the matrix to bitmap drawing; the Default flag adjusts
        ' every colour, greys included.
        imgAtr.SetColorMatrix(clrMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
        GraphicsSettings(grSmall)
        ' The bitmap is drawn onto its own Graphics through the colour attributes, so the effect
        ' replaces img's pixels in place.
        grSmall.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, imgAtr)
        grSmall.Dispose()
        grSmall = Nothing
    End Sub
#End Region

#Region "Image adjustment: brightness,contrast  and aotculor we can do with use graphics.DrawImage(): "
    ''' <summary>
    ''' Draws the template's shape outline onto Img when FrameSize is above zero. Position, size and
    ''' pen width are all scaled by sCo. The Inset pen alignment draws the stroke inside the
    ''' outline.
    ''' </summary>
    Private Sub AddFrame(ByRef Img As Bitmap, ByVal tmpProperty As TemplateProperty, ByVal sCo As Single)
        If tmpProperty.FrameSize > 0 Then
            Dim grFp As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Img)
            GraphicsSettings(grFp)
            Dim m7 As New Drawing2D.Matrix()
            Dim newXf, newYf, newWf, newHf As Integer
            Dim frAngle As Integer
            frAngle = tmpProperty.RotateAngle
            Dim flp As TemplatesImageFlip
            flp = tmpProperty.Flip
            Dim sPen As New Pen(tmpProperty.FrameColor)
            sPen.Alignment = PenAlignment.Inset
            ' Example with sCo 0.5: FrameSize 8 gives a 4-pixel pen, and X 200 with Width 300
            ' gives newXf 100 and newWf 150.
            sPen.Width = tmpProperty.FrameSize * sCo
            newXf = tmpProperty.X * sCo
            newYf = tmpProperty.Y * sCo
            newWf = tmpProperty.Width * sCo
            newHf = tmpProperty.Height * sCo
            If frAngle <> 0 Then
                ' The rotation pivots on the scaled shape's centre, so the frame turns in place.
                m7.RotateAt(frAngle, New PointF(newXf + newWf / 2, newYf + newHf / 2))
                grFp.Transform = m7
            End If
            Select Case flp
                Case TemplatesImageFlip.FlipX
                    ' x maps to 2×newXf + newWf − x, mirroring across the shape's vertical centre
                    ' line. With newXf 10 and newWf 40, x 10 goes to 50 and 50 to 10. Multiply
                    ' prepends by default, so the mirror is applied before the rotation.
                    Using flipM As New Matrix(-1, 0, 0, 1, newXf + newXf + newWf, 0)
                        m7.Multiply(flipM)
                    End Using
                    grFp.Transform = m7
                Case TemplatesImageFlip.FlipY
                    Using flipM As New Matrix(1, 0, 0, -1, 0, newYf + newYf + newHf)
                        m7.Multiply(flipM)
                    End Using
                    grFp.Transform = m7
                Case TemplatesImageFlip.FlipXY
                    Using flipM As New Matrix(-1, 0, 0, -1, newXf + newXf + newWf, newYf + newYf + newHf)
                        m7.Multiply(flipM)
                    End Using
                    grFp.Transform = m7
            End Select
            Dim shapePath As System.Drawing.Drawing2D.GraphicsPath
            ' CreateShapePath sets shapePath from the shape type and scaled box; the path is
            ' disposed right after drawing.
            CreateShapePath(shapePath, tmpProperty.ShapeType, newXf, newYf, newWf, newHf)
            grFp.DrawPath(sPen, shapePath)
            shapePath.Dispose()
            sPen.Dispose()
            m7.Dispose()
            m7 = Nothing
            grFp.Dispose()
            grFp = Nothing
        End If
    End Sub

#End Region

End Module
