Imports System.Drawing.Text

''' <summary>
''' Combo box of the installed font families, each drawn in its own font. The designers set
''' DrawMode to OwnerDrawVariable.
''' </summary>
Public Class ctlFontsCombo
    Inherits ComboBox

    Public Sub ReloadFonts()
        Dim selected As String = Text
        BeginUpdate()
        Items.Clear()
        Using fonts As New InstalledFontCollection
            For Each family As FontFamily In fonts.Families
                Items.Add(family.Name)
            Next
        End Using
        EndUpdate()
        If selected <> "" Then Text = selected
    End Sub

    ' Gives the font to draw an item in, or Nothing when the family has no regular, bold or italic face.
    Private Function ItemFont(ByVal index As Integer) As Font
        Dim name As String = Items(index).ToString
        For Each st As FontStyle In New FontStyle() {FontStyle.Regular, FontStyle.Bold, FontStyle.Italic}
            Try
                Return New Font(name, Font.Size, st)
            Catch ex As ArgumentException
            End Try
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMeasureItem(ByVal e As MeasureItemEventArgs)
        If e.Index >= 0 Then
            Dim f As Font = ItemFont(e.Index)
            If f IsNot Nothing Then
                e.ItemHeight = Math.Max(CInt(e.Graphics.MeasureString(Items(e.Index).ToString, f).Height), ItemHeight)
                f.Dispose()
            End If
        End If
        MyBase.OnMeasureItem(e)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim name As String = Items(e.Index).ToString
            Dim f As Font = ItemFont(e.Index)
            If f Is Nothing Then f = New Font(Font, Font.Style)
            Using br As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(name, f, br, e.Bounds.Left, e.Bounds.Top)
            End Using
            f.Dispose()
        End If
        e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub

End Class
