' Exports a chosen page range of the album into a standalone folder beside the save path and
' prints pre-rendered contact sheets. For export, every background, template, foreground and
' per-spread .pfx file is copied into the folder, a copy of the page set is rewritten to point at
' the copied names, and the folder is zipped when the target is .exalb. For printing,
' PrintDialogButton stores the chosen settings on Doc, BeginPrint sets the shared pageIndex, and
' PrintPage draws one JPEG per page. BeginPrint must run before PrintPage.
Imports System.Data.SqlClient
Imports System.Net.Mail

Imports System.ServiceModel
Imports System.IO
Imports VB = Microsoft.VisualBasic


Imports System.Resources
Partial Public Class Cards
    Inherits PictureBox


    ''' <summary>
    ''' Range is a comma list of single pages or "a-b" intervals, and an empty range means every
    ''' page. Each requested page is widened to its whole spread: an even left page and the odd page
    ''' after it.
    ''' </summary>
    Public Sub ExportTransferAlbum(ByVal saveName As String, ByVal range As String, Optional ByVal isFitImagesToPrint As Boolean = False, Optional ByVal qualityPercent As Integer = 90)  ' сохраняется только заданый диапазон страниц
        Dim PrgrssDialog As New ProgressDialog(FindForm)
        Dim i, j, k As Integer
        Dim pgeFrom, pgeTo, firstPage, lastPage As Integer
        Dim dirName, fName, templateFileName, newFileName As String
        Dim newPagesSet As New HT.HTPageSet
        Dim newNumbers As New ArrayList
        Dim ranges() As String
        Dim interval() As String

        ' Writes the displayed page's edits back into pagesSet before the temporary album is
        ' saved, so unsaved changes reach the export. The guard skips this when no valid page is
        ' shown.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If

        InitEffects()           ' прорисовка эффектов на каждой странице

        If range.Length = 0 Then
            range = "1-" & PageCount
        End If

        ' Example: "3-6" gives firstPage 3-1=2 and lastPage 6-0+1=7, so pages 2 to 7; "6-3" is
        ' swapped first; a single "5" gives pages 4 and 5. Non-numeric text makes CInt throw.
        ranges = range.Split(",")    ' формирование массива номеров страниц (верхнего и нижнего)
        For i = 0 To ranges.Length - 1
            interval = ranges(i).Split("-")
            If interval.Length = 2 Then
                pgeFrom = CInt(interval(0).Trim)
                pgeTo = CInt(interval(1).Trim)
                If pgeFrom > pgeTo Then k = pgeFrom : pgeFrom = pgeTo : pgeTo = k
                firstPage = pgeFrom - pgeFrom Mod 2
                lastPage = pgeTo - pgeTo Mod 2 + 1
            Else
                pgeFrom = CInt(interval(0).Trim)
                firstPage = pgeFrom - pgeFrom Mod 2
                lastPage = firstPage + 1
            End If
            For k = firstPage To lastPage
                ' Overlapping ranges such as "1-3,2" add no duplicate numbers.
                If Not newNumbers.Contains(k) Then newNumbers.Add(k)  ' набор номеров всех страниц
            Next
        Next

        SaveAlbumTemp()     ' сохрняется временный альбом в папку TempDir 
        ' The export edits this separate copy, leaving the live pagesSet untouched.
        newPagesSet.Load(GetTempAlbum)    ' выбираются нужные странички из всего дизайна, которые были сохранены в временную папку, как отдельный альбом

        ' Example: "D:\Out\Trip.exalb" gives "D:\Out\Trip\", the folder that holds the package.
        dirName = Path.GetDirectoryName(saveName) & "\" & Path.GetFileNameWithoutExtension(saveName) & "\"   ' путь к вновь создаваемой папке (имя альбома + каталог)
        ' Any earlier export in the same folder is wiped recursively; the busy loop afterwards
        ' only stalls the thread before the folder is recreated.
        If Directory.Exists(dirName) Then
            Directory.Delete(dirName, True)       ' удаление папки и её содержимого
            Application.DoEvents()
            For delay As Integer = 0 To 310000000 : Next
        End If

        If Not Directory.Exists(dirName) Then
            Directory.CreateDirectory(dirName)       ' создание папки под именем альбома
            For delay As Integer = 0 To 310000000 : Next
        End If

        ' The step count is one more than the number of pages; the loop advances one step per
        ' page.
        PrgrssDialog.InitProgress(PageCount + 1, TRE("Processing File") & ": ")

        For i = 1 To PageCount
            PrgrssDialog.DoProgress()
            ' Cancelling leaves the files copied so far and skips the .epan, fonts and zip below.
            If PrgrssDialog.IsExit Then Exit For
            If newNumbers.Contains(i) Then          ' проверка того находится ли в наборе с номерами страниц интерсующий номер
                fName = newPagesSet.GetBackground(i)
                If Not File.Exists(fName) Then
                    ' A missing file given as a drive or UNC path is dropped from the page. A
                    ' missing relative name is kept, reaches the copy, fails and is logged.
                    If fName.IndexOf(":\") > 0 Or fName.IndexOf("\\") = 0 Then
                        newPagesSet.SetBackground(i, "")
                        fName = ""
                    End If
                End If
                If fName.Length > 0 Then
                    newFileName = dirName & Path.GetFileName(fName)

                    ' Only files outside the application's save directory are copied. Stock
                    ' backgrounds are stored as "(PANORAMA)" plus their path under Backgrounds.
                    If IndexOf(fName, CommonUtil.GetSaveAppDir()) = -1 Then
                        ' On a name clash, TransferAlbumFileName supplies another name. Only the
                        ' bare file name is stored, so the package references stay relative to its
                        ' folder.
                        If File.Exists(newFileName) Then newFileName = TransferAlbumFileName(newFileName)
                        newPagesSet.SetBackground(i, Path.GetFileName(newFileName))
                        PrgrssDialog.UpdateProgress(newFileName)
                        ' Copies the full-resolution original rather than its preview, e.g.
                        ' "C:\Pics\LOWRES\a.jpg" becomes "C:\Pics\a.jpg".
                        If fName.Contains("LOWRES\") Then fName = fName.Remove(LastIndexOf(fName, "LOWRES\"), "LOWRES\".Length)
                        Try
                            File.Copy(fName, newFileName, True)
                        Catch ex As Exception
                            ' A missing source is appended to a log named after the album and the
                            ' export goes on. Any other copy failure is reported as a full disk
                            ' and the export stops, leaving a partial folder.
                            If Not File.Exists(fName) Then
                                My.Computer.FileSystem.WriteAllText(dirName & Path.GetFileNameWithoutExtension(saveName) & ".log", fName & vbCrLf, True)
                            Else
                                PrgrssDialog.Dispose() : PrgrssDialog = Nothing
                                MsgBox(TRE("There is not enough free disk space!"), MsgBoxStyle.Critical, "Photo Room designer")
                                Exit Sub
                            End If
                        End Try
                    Else
                        newPagesSet.SetBackground(i, "(PANORAMA)" & fName.Replace(CommonUtil.GetSaveAppDir() & "\Backgrounds\", ""))
                    End If
                End If

                ' Templates have no stock-directory check; every one that survives the check above
                ' is copied.
                For j = 1 To newPagesSet(i).TemplateCount
                    fName = newPagesSet.GetTemplate(i, j)
                    If Not File.Exists(fName) Then
                        If fName.IndexOf(":\") > 0 Or fName.IndexOf("\\") = 0 Then
                            newPagesSet.SetTemplate(i, j, "")
                            fName = ""
                        End If
                    End If

                    If fName.Length > 0 Then
                        newFileName = dirName & Path.GetFileName(fName)
                        If File.Exists(newFileName) Then newFileName = TransferAlbumFileName(newFileName)
                        newPagesSet.SetTemplate(i, j, Path.GetFileName(newFileName))

                        PrgrssDialog.UpdateProgress(newFileName)
                        If fName.Contains("LOWRES\") Then fName = fName.Remove(LastIndexOf(fName, "LOWRES\"), "LOWRES\".Length)
                        Try
                            ' No overwrite here, so a name that already exists in the folder makes
                            ' this throw and go to the handler below.
                            File.Copy(fName, newFileName)
                        Catch ex As Exception
                            If Not File.Exists(fName) Then
                                My.Computer.FileSystem.WriteAllText(dirName & Path.GetFileNameWithoutExtension(saveName) & ".log", fName & vbCrLf, True)
                            Else
                                PrgrssDialog.Dispose() : PrgrssDialog = Nothing
                                MsgBox(TRE("There is not enough free disk space!"), MsgBoxStyle.Critical, "Photo Room designer")
                                Exit Sub
                            End If
                        End Try
                    End If
                Next

                ' Foregrounds follow the background rules, with stock files stored as
                ' "(FOREGROUND)" plus their path under Foregrounds.
                For j = 1 To newPagesSet(i).TemplateForegroundCount
                    fName = newPagesSet.GetTemplateForeground(i, j)
                    If Not File.Exists(fName) Then
                        If fName.IndexOf(":\") > 0 Or fName.IndexOf("\\") = 0 Then
                            newPagesSet.SetTemplateForeground(i, j, "")
                            fName = ""
                        End If
                    End If

                    If fName.Length > 0 Then
                        newFileName = dirName & Path.GetFileName(fName)

                        If IndexOf(fName, CommonUtil.GetSaveAppDir()) = -1 Then
                            If File.Exists(newFileName) Then newFileName = TransferAlbumFileName(newFileName)
                            newPagesSet.SetTemplateForeground(i, j, Path.GetFileName(newFileName))

                            PrgrssDialog.UpdateProgress(newFileName)
                            If fName.Contains("LOWRES\") Then fName = fName.Remove(LastIndexOf(fName, "LOWRES\"), "LOWRES\".Length)
                            Try
                                File.Copy(fName, newFileName, True)
                            Catch ex As Exception
                                If Not File.Exists(fName) Then
                                    My.Computer.FileSystem.WriteAllText(dirName & Path.GetFileNameWithoutExtension(saveName) & ".log", fName & vbCrLf, True)
                                Else
                                    PrgrssDialog.Dispose() : PrgrssDialog = Nothing
                                    MsgBox(TRE("There is not enough free disk space!"), MsgBoxStyle.Critical, "Photo Room designer")
                                    Exit Sub
                                End If
                            End Try
                        Else
                            newPagesSet.SetTemplateForeground(i, j, "(FOREGROUND)" & fName.Replace(CommonUtil.GetSaveAppDir() & "\Foregrounds\", ""))
                        End If
                    End If
                Next

                ' Picks the odd page of the spread (page 4 gives 5, page 5 gives 5), so both pages
                ' of a spread copy the same Paint file, and the overwrite keeps that harmless.
                If i Mod 2 <> 0 Then j = i Else j = i + 1
                templateFileName = projectDir & "Paint" & j & ".pfx"
                newFileName = dirName & Path.GetFileName(templateFileName)
                If File.Exists(templateFileName) Then
                    File.Copy(templateFileName, newFileName, True)
                End If
            Else
                ' Pages outside the range stay in the set but are emptied.
                newPagesSet.ClearPage(i)
            End If
        Next

        If Not PrgrssDialog.IsExit Then
            newPagesSet.ExportFonts(dirName, False)
            ' The album data is written as an .epan named after the folder, next to the copied
            ' files.
            SaveAlbumData(newPagesSet, dirName & Path.GetFileNameWithoutExtension(saveName) & ".epan", False)
            PrgrssDialog.Hide()
            Try
                ' Builds the LOWRES previews for the exported folder. A failure here is also
                ' reported as a full disk.
                ImageFunctions.MakeLowResDir(dirName, False, 1600L, 800L, False, True)
            Catch ex As Exception
                PrgrssDialog.Dispose() : PrgrssDialog = Nothing
                MsgBox(TRE("There is not enough free disk space!"), MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End Try

            If Directory.Exists(dirName & "LOWRES\") Then
                ' The marker file is created empty and closed at once.
                Dim newFile As FileStream = File.Create(dirName & "LOWRES\" & "Don't mess with LOWRES files!!!.txt")
                newFile.Close()
            End If
            ' An .exalb is the package folder zipped, as FlipPages writes it.
            If Path.GetExtension(saveName) = ".exalb" Then CommonUtil.CreateZipAndDeleteSource(saveName, dirName.TrimEnd("\"c))
        End If

        ' Runs on both normal completion and cancel; the early exits above dispose the dialog
        ' themselves.
        PrgrssDialog.Dispose() : PrgrssDialog = Nothing
        newPagesSet.Clear() : newPagesSet = Nothing
        newNumbers.Clear() : newNumbers = Nothing

    End Sub


    Private Sub Doc_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles Doc.BeginPrint
        ' Selection or CurrentPage ranges leave pageIndex as it was.
        If Doc.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
            pageIndex = 1
        ElseIf Doc.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
            pageIndex = Doc.PrinterSettings.FromPage
        End If
    End Sub

    Private Sub Doc_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles Doc.PrintPage
        ' Loads TempDir\DocumentName\ContactSheetNNN.jpg, e.g. pageIndex 7 gives
        ' ContactSheet007.jpg, which must already have been rendered there.
        img = Bitmap.FromFile((CommonUtil.GetTempDir() & "\" & Doc.DocumentName & "\ContactSheet" & Format(pageIndex, "000") & ".jpg").Replace("\", IO.Path.DirectorySeparatorChar))
        ' A landscape page turns the image a quarter turn. The image is then stretched to the full
        ' page bounds, ignoring its aspect ratio.
        If e.PageBounds.Width > e.PageBounds.Height Then img.RotateFlip(RotateFlipType.Rotate90FlipNone)
        e.Graphics.DrawImage(img, 0, 0, e.PageBounds.Width, e.PageBounds.Height)
        img.Dispose() : img = Nothing
        pageIndex += 1
        ' Printing stops once pageIndex passes ToPage, so ToPage must hold the last sheet number
        ' even when all pages are printed.
        e.HasMorePages = pageIndex <= Doc.PrinterSettings.ToPage
    End Sub

    ''' <summary>
    ''' Expects a Button whose Tag holds the PrintPreviewDialog; cancelling the dialog changes
    ''' nothing.
    ''' </summary>
    Private Sub PrintDialogButton(sender As Object, e As EventArgs)
        Dim dlg As New PrintDialog
        dlg.PrinterSettings = Doc.PrinterSettings
        dlg.AllowSomePages = True
        If dlg.ShowDialog() = DialogResult.OK Then
            Doc.PrinterSettings = dlg.PrinterSettings
            ' Reassigns Doc to the preview so it uses the settings just chosen.
            CType(CType(sender, Button).Tag, PrintPreviewDialog).Document = Doc
        End If
        dlg.Dispose() : dlg = Nothing
    End Sub

End Class
