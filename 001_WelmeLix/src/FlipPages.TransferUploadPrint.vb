' Exports the album shown by this page-flipping control in three ways: as a transfer album folder
' or zip, as a flat upload folder, and as printed or PDF contact sheets. Both exports first save
' the live album to a temporary album file. They load that file into a separate HTPageSet and
' rewrite its file references to point at copied files, so the live album is never changed. Option
' Compare Text makes the string "=" and "<>" tests here ignore case, so ".EXALB" matches ".exalb".
' The print handlers share pageIndex and img and draw JPEG sheets that CreatePreviewImages is
' expected to have written to the temp folder.
Option Compare Text
Option Strict Off
Option Explicit On

Imports HT
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports WelmeLix.PdfUtil

Imports System.Data.OleDb
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms

Imports System.Drawing.Printing
Imports System.Guid

Imports System
Imports WelmeLix.Enums

Partial Public Class FlipPages
    Inherits PictureBox
#Region "Definitions"

#End Region

#Region "Export Transfer Album"
    ''' <summary>
    ''' Copies the pages named in range, plus the other page of each of their spreads, into a temp
    ''' folder. It then either zips that folder to savePath (for ".exalb") or moves it to a folder
    ''' beside savePath. Any other extension, or none, takes the folder branch. isFitImagesToPrint
    ''' and qualityPercent are only passed to ImageUtil.ExportFile for templates.
    ''' </summary>
    Public Sub ExportTransferAlbum(ByVal savePath As String, ByVal range As String, Optional ByVal isFitImagesToPrint As Boolean = False, Optional ByVal qualityPercent As Integer = 90)
        If String.IsNullOrWhiteSpace(savePath) Then Exit Sub
        ' For ".exalb" the album file sits one folder deeper (temp\Name\Name.epan), so the whole
        ' temp\Name folder can later be zipped and deleted. For any other extension it is
        ' temp\Name.epan.
        Dim albumDir As String = If(Path.GetExtension(savePath) <> ".exalb", 
            Path.Combine(CommonUtil.GetTempDir(), Path.GetFileNameWithoutExtension(savePath) & ".epan"), 
            Path.Combine(CommonUtil.GetTempDir(), Path.GetFileNameWithoutExtension(savePath), Path.GetFileNameWithoutExtension(savePath) & ".epan"))
        Dim i, n As Integer
        Dim tmpdir, srcFile, file2, pms As String
        Dim prps As HTPageSet
        Dim lp As Integer
        Dim rp As Integer
        
        ' Every abort path below disposes this dialog and clears the field before leaving.
        _progressDlg = New ProgressDialog(FindForm)
        prps = New HTPageSet
        Dim pagesList = New ArrayList

        'if the page is current, then finish working with its background and templates
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()

        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData

        InitEffects()

        'Exports pages from 1 to 10
        'Syntax: pages = "1,10,5-7"
        'Pages will be given in the an array which is sorted and ordered, removing all dups.
        'The comma separates pages, the dash spans pages. And all dashes are automatically added
        'The resulting array will be sorted. There will be no dups.
        If range.Length = 0 Then
            'pagesList - empty pages are exported among selected pages, that's why we need all pages
            'to extract empty pages which are between necessary pages to export
            'Total empty pages number = number of pages in pagesList - real page count that user will see in program explorer
            range = "1" & "-" & PageCount
        End If

        ' Each span is widened to whole spreads, which are even/odd pairs. "1" adds 0,1; "10" adds
        ' 10,11; "5-7" adds 4,5,6,7. Duplicates are skipped but the list keeps insertion order,
        ' which does not matter because it is only used with Contains. A non-numeric entry makes
        ' CInt throw before anything is written.
        Dim spans As String() = range.Split(","c)
        For i = 0 To spans.Length - 1
            Dim temp As String() = spans(i).Split("-"c)
            If temp.Length = 2 Then
                lp = CInt(temp(0).Trim)
                rp = CInt(temp(1).Trim)
                ' Reversed spans such as "7-5" are swapped so the loop still runs upward.
                If lp > rp Then
                    n = lp
                    lp = rp
                    rp = n
                End If
                ' The start is rounded down to even and the end up to odd: lp=5 gives 4, rp=8
                ' gives 9, rp=7 stays 7.
                n = lp - lp Mod 2
                rp = rp - rp Mod 2 + 1
            Else
                lp = CInt(temp(0).Trim)
                n = lp - lp Mod 2
                rp = n + 1
            End If
            ' n already holds the rounded start, so the loop continues from it.
            For n = n To rp
                If pagesList.Contains(n) = False Then pagesList.Add(n)
            Next n
        Next i


        ' The album is saved and reloaded into prps. All the renaming below therefore edits this
        ' copy only.
        SaveAlbumTemp()
        prps.Load(GetTempAlbum)

        ' Strips ".epan" to get the working folder: temp\Name\ normally, temp\Name\Name\ for
        ' ".exalb".
        tmpdir = Path.GetDirectoryName(albumDir) & "\" & Path.GetFileNameWithoutExtension(albumDir) & "\"

        ' Leftovers from an earlier export are removed so stale files are not shipped. The empty
        ' count loops only stall the thread before and after the folder is recreated.
        If Directory.Exists(tmpdir) Then
            Directory.Delete(tmpdir, True)
            Application.DoEvents()
            For n = 0 To 310000000
            Next n
        End If
        If Directory.Exists(tmpdir) = False Then
            Directory.CreateDirectory(tmpdir)
            For n = 0 To 310000000
            Next n
        End If


        _totalProgressCount = PageCount * 2

        ProgressDlgInitProgress(TRE("Processing File") & ": ", BackgroundRunner.RunActionType.ExportTransferAlbum)
        ' Every page is visited so page numbering is kept; pages outside pagesList are emptied
        ' instead of exported. The empty Catch means an error on one page skips the rest of that
        ' page silently.
        For i = 1 To PageCount
            Try
                ProgressDlgDoProgress(BackgroundRunner.RunActionType.ExportTransferAlbum)
                ' On cancel the loop stops; the finishing steps and the final move or zip below
                ' are then skipped as well.
                If ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportTransferAlbum) Then Exit For
                If pagesList.Contains(i) Then
                    pms = prps.GetBackground(i)
                    ' A missing file given as an absolute path (drive "C:\..." or UNC "\\...") is
                    ' dropped from the page. A missing relative name is left untouched.
                    If IO.File.Exists(pms) = False Then
                        If pms.IndexOf(":\") > 0 Or pms.IndexOf("\\") = 0 Then
                            prps.SetBackground(i, "")
                            pms = ""
                        End If
                    End If
                    If pms.Length > 0 Then
                        ' The copy is named after the source file; on a name clash
                        ' TransferAlbumFileName supplies another name. The album then stores only
                        ' the bare name, relative to the export folder.
                        srcFile = tmpdir & Path.GetFileName(pms)
                        ' Backgrounds from the application's own Backgrounds folder are not
                        ' copied. They are stored as "(PANORAMA)" plus their path relative to that
                        ' folder.
                        If pms.Contains(CommonUtil.GetSaveAppDir() & "\Backgrounds\") = False Then
                            If File.Exists(srcFile) Then srcFile = TransferAlbumFileName(srcFile)
                            prps.SetBackground(i, Path.GetFileName(srcFile))
                            ProgressDlgUpdateProgress(srcFile, BackgroundRunner.RunActionType.ExportTransferAlbum)
                            ' The album may point at a LOWRES copy; removing that path segment
                            ' copies the full-size file from the parent folder, while the stored
                            ' name was already taken above.
                            If pms.Contains("LOWRES\") Then pms = pms.Remove(LastIndexOf(pms, "LOWRES\"), "LOWRES\".Length)
                            Try
                                ' A source that has vanished is only appended to Name.log in the
                                ' export folder and the export goes on. Any other copy error
                                ' aborts the whole export and leaves the temp folder as it is.
                                File.Copy(pms, srcFile, True)
                            Catch ex As Exception
                                If Not File.Exists(pms) Then
                                    My.Computer.FileSystem.WriteAllText(tmpdir & Path.GetFileNameWithoutExtension(albumDir) & ".log", pms & vbCrLf, True)
                                Else
                                    _progressDlg.Dispose()
                                    _progressDlg = Nothing
                                    MsgBox("Exception by copying Background " & pms & " to " & srcFile & Environment.NewLine & ex.Message,
                                           MsgBoxStyle.Critical, "Photo Room designer")
                                    Exit Sub
                                End If
                            End Try

                        Else
                            prps.SetBackground(i, "(PANORAMA)" & pms.Replace(CommonUtil.GetSaveAppDir() & "\Backgrounds\", ""))
                        End If
                    End If

                    ' export templates
                    For n = 1 To prps(i).TemplateCount
                        Try
                            Dim tmpl As TemplateProperty = prps.GetTemplateData(i, n)
                            'if template's width or height < 0 then pdf creation wil be make wrong images size
                            'so templates with wrong size are changed to 0 like in uploading
                            If tmpl.Width < 0 OrElse tmpl.Height < 0 Then
                                ' Only the page-set copy is changed; the live album keeps its
                                ' sizes.
                                prps.SetTemplateDataSize(i, n, 0, 0)
                            End If
                            srcFile = prps.GetTemplate(i, n)
                            If File.Exists(srcFile) = False Then
                                If srcFile.IndexOf(":\") > 0 Or srcFile.IndexOf("\\") = 0 Then
                                    prps.SetTemplate(i, n, "")
                                    srcFile = ""
                                End If
                            End If
                            If srcFile.Length > 0 Then
                                file2 = tmpdir & Path.GetFileName(srcFile)
                                If File.Exists(file2) Then file2 = TransferAlbumFileName(file2)
                                prps.SetTemplate(i, n, Path.GetFileName(file2))
                                ProgressDlgUpdateProgress(file2, BackgroundRunner.RunActionType.ExportTransferAlbum)
                                If srcFile.Contains("LOWRES\") Then srcFile = srcFile.Remove(LastIndexOf(srcFile, "LOWRES\"), "LOWRES\".Length)
                                Try
                                    ' Unlike backgrounds and foregrounds, templates go through
                                    ' ImageUtil.ExportFile with their template properties, so they
                                    ' can be fitted for print and re-encoded at qualityPercent
                                    ' instead of copied byte for byte.
                                    ImageUtil.ExportFile(srcFile, file2, prps.GetTemplateProperty(i, n), isFitImagesToPrint, qualityPercent)
                                Catch ex As Exception
                                    If Not File.Exists(srcFile) Then
                                        My.Computer.FileSystem.WriteAllText(tmpdir & Path.GetFileNameWithoutExtension(albumDir) & ".log", srcFile & vbCrLf, True)
                                    Else
                                        _progressDlg.Dispose()
                                        _progressDlg = Nothing
                                        MsgBox("Exception by copying File " & srcFile & " to " & file2 & " with isFitImagesToPrint=" & CStr(isFitImagesToPrint) & Environment.NewLine & ex.Message,
                                               MsgBoxStyle.Critical, "Photo Room designer")
                                        Exit Sub
                                    End If
                                End Try
                            End If
                        Catch ex As Exception
                        End Try
                    Next n

                    ' export foregrounds'
                    For n = 1 To prps(i).TemplateForegroundCount
                        Try
                            srcFile = prps.GetTemplateForeground(i, n)
                            If File.Exists(srcFile) = False Then
                                If srcFile.IndexOf(":\") > 0 Or srcFile.IndexOf("\\") = 0 Then
                                    prps.SetTemplateForeground(i, n, "")
                                    srcFile = ""
                                End If
                            End If
                            If srcFile.Length > 0 Then
                                file2 = tmpdir & Path.GetFileName(srcFile)
                                ' Foregrounds are copied when they lie outside the application
                                ' save folder or are user-made "\MyForegrounds\Foreg" files. Other
                                ' built-in ones are stored as "(FOREGROUND)" plus their path
                                ' relative to Foregrounds.
                                If IndexOf(srcFile, CommonUtil.GetSaveAppDir()) = -1 _
                                    OrElse srcFile.Contains("\MyForegrounds\Foreg") Then
                                    If File.Exists(file2) Then file2 = TransferAlbumFileName(file2)
                                    prps.SetTemplateForeground(i, n, Path.GetFileName(file2))
                                    ProgressDlgUpdateProgress(file2, BackgroundRunner.RunActionType.ExportTransferAlbum)
                                    If srcFile.Contains("LOWRES\") Then srcFile = srcFile.Remove(LastIndexOf(srcFile, "LOWRES\"), "LOWRES\".Length)
                                    Try
                                        File.Copy(srcFile, file2, True)
                                    Catch ex As Exception
                                        If Not File.Exists(srcFile) Then
                                            My.Computer.FileSystem.WriteAllText(tmpdir & Path.GetFileNameWithoutExtension(albumDir) & ".log", srcFile & vbCrLf, True)
                                        Else
                                            _progressDlg.Dispose()
                                            _progressDlg = Nothing
                                            MsgBox("Exception by copying Foreground " & srcFile & " to " & file2 & Environment.NewLine & ex.Message,
                                                   MsgBoxStyle.Critical, "Photo Room designer")
                                            Exit Sub
                                        End If
                                    End Try
                                Else
                                    prps.SetTemplateForeground(i, n, "(FOREGROUND)" & srcFile.Replace(CommonUtil.GetSaveAppDir() & "\Foregrounds\", ""))
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next n

                    ' export paints
                    If i Mod 2 <> 0 Then
                        ' Paint files are kept per spread under the odd page number: pages 4 and 5
                        ' both map to Paint5.pfx, so a spread's file may be copied twice with
                        ' overwrite.
                        n = i
                    Else
                        n = (i + 1)
                    End If
                    srcFile = projectDir & "Paint" & n & ".pfx"
                    file2 = tmpdir & Path.GetFileName(srcFile)
                    If File.Exists(srcFile) Then File.Copy(srcFile, file2, True)
                Else
                    ' Unselected pages stay in the album, empty, so page numbers line up with the
                    ' source.
                    prps.ClearPage(i)
                End If
            Catch ex As Exception
            End Try
        Next i

        ' Only a finished run writes fonts, the album file and the LOWRES copies (sizes 1600 and
        ' 800). The progress handler is attached only while MakeLowResDir runs.
        If ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportTransferAlbum) = False Then
            prps.ExportFonts(tmpdir, False)
            SaveAlbumData(prps, tmpdir & Path.GetFileName(albumDir), False)
            Try
                _percentageValue = 0
                AddHandler ImageFunctions.ProgressPercentageChanged, AddressOf Me.ProgressPercentageChanged
                ImageFunctions.MakeLowResDir(tmpdir, False, 1600, 800, False, False)
                RemoveHandler ImageFunctions.ProgressPercentageChanged, AddressOf Me.ProgressPercentageChanged
            Catch ex As Exception
                _progressDlg.Dispose()
                _progressDlg = Nothing
                MsgBox("Exception by making LowResDir " & tmpdir & Environment.NewLine & ex.Message,
                       MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End Try

            ' Adds an empty warning file to the LOWRES folder that MakeLowResDir created.
            If Directory.Exists(tmpdir & "LOWRES\") Then
                Dim fstr As FileStream = File.Create(tmpdir & "LOWRES\Don't mess with LOWRES files!!!.txt")
                fstr.Close()
            End If
        End If
        prps.Clear()
        prps = Nothing
        pagesList.Clear()
        pagesList = Nothing


        ' After a cancel nothing is zipped or moved, so the existing target keeps its content.
        If ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportTransferAlbum) Then
            ' Cancelled: the target keeps what it held.
        ElseIf Path.GetExtension(savePath) = ".exalb" Then
            ' Zips temp\Name, the folder holding the export folder, into savePath and deletes the
            ' source.
            CommonUtil.CreateZipAndDeleteSource(savePath, Path.GetDirectoryName(albumDir))
        Else
            ' For "D:\Out\Trip.epan" the export folder temp\Trip is moved to D:\Out\Trip, which is
            ' created first if missing.
            Dim directoryPath As String = Path.Combine(Path.GetDirectoryName(savePath), Path.GetFileNameWithoutExtension(savePath))
            If Not Directory.Exists(directoryPath) Then
                Directory.CreateDirectory(directoryPath)
            End If
            CommonUtil.MoveDirectory(Path.Combine(Path.GetDirectoryName(albumDir), Path.GetFileNameWithoutExtension(albumDir)), directoryPath)
        End If
        ' The dialog may already be gone if an abort path ran; TryClose is used on the normal
        ' path.
        If _progressDlg IsNot Nothing Then
            _progressDlg.TryClose()
            _progressDlg = Nothing
        End If
    End Sub

#End Region

#Region "Export Upload Album"
    ''' <summary>
    ''' Gathers every externally stored template and foreground into the application's Upload folder
    ''' under sequence names. It rewrites the page set to those names, writes fonts and order files,
    ''' and saves upload.dat. cancelFlag is read by reference and can be set by the caller while
    ''' DoEvents runs. This method moves prbTotalUpload only across 0..50.
    ''' </summary>
    Public Sub ExportUploadAlbum(ByRef prbTotalUpload As System.Windows.Forms.ProgressBar, ByRef cancelFlag As Boolean, ByRef od As OrderData)
        Dim i As Integer
        Dim n As Integer
        Dim c As Integer
        Dim lst As ArrayList
        Dim td As TemplateProperty
        Dim prps As HTPageSet
        Dim tmpdir, srcFile, file2 As String

        prps = New HTPageSet
        lst = New ArrayList
        SaveAlbumTemp()
        prps.Load(GetTempAlbum)

        tmpdir = CommonUtil.GetSaveAppDir() & "\Upload\"
        ' Folder cleanup errors are swallowed so a locked old Upload folder does not stop the
        ' export. File.Copy below overwrites any file left behind.
        Try
            If Directory.Exists(tmpdir) Then
                Directory.Delete(tmpdir, True)
                Application.DoEvents()
                For c = 0 To 310000000
                Next c
            End If
        Catch ex As Exception
        End Try
        Try
            If Directory.Exists(tmpdir) = False Then
                Directory.CreateDirectory(tmpdir)
                For c = 0 To 310000000
                Next c
            End If
        Catch ex As Exception
        End Try

        ' One counter spans all pages, templates and foregrounds, so every copied file gets a
        ' unique name: 0001, 0002 and so on.
        c = 1

        prbTotalUpload.Minimum = 0
        prbTotalUpload.Maximum = 100


        ' Replace the files by links
        For i = 1 To PageCount
            If cancelFlag Then Exit Sub
            Application.DoEvents()

            ' The Double result is converted to Integer: with 10 pages, page 3 sets 15 and the
            ' last page sets 50.
            prbTotalUpload.Value = ((i / PageCount) * 50)
            ' export templates
            For n = 0 To prps(i).TemplateCount
                srcFile = prps.GetTemplate(i, n)
                If IO.File.Exists(srcFile) Then
                    ' Files inside the application save folder are not copied and are stored as
                    ' "(PANORAMA)" plus their path relative to Backgrounds.
                    If IndexOf(srcFile, CommonUtil.GetSaveAppDir()) = -1 Then
                        ' Counter 7 with a ".png" source gives "0007.png"; a ".bmp" source is
                        ' named "0007.jpg".
                        file2 = tmpdir & Format(c, "0000") & Path.GetExtension(srcFile)
                        If Path.GetExtension(file2).ToLower() = ".bmp" Then file2 = Path.ChangeExtension(file2, ".jpg")
                        td.FileName = Path.GetFileName(file2)
                        ' ReplaceTemplate gets the path as stored in the album, before the LOWRES
                        ' segment is removed from the copy source.
                        prps.ReplaceTemplate(srcFile, td.FileName, td.Width, td.Height)
                        If srcFile.Contains("LOWRES\") Then srcFile = srcFile.Remove(LastIndexOf(srcFile, "LOWRES\"), "LOWRES\".Length)
                        File.Copy(srcFile, file2, True)
                        ' Clearing attributes drops a read-only flag copied from the source, which
                        ' would otherwise make the recursive Directory.Delete fail on the next
                        ' upload.
                        File.SetAttributes(file2, FileAttributes.Normal)
                        lst.Add(td)
                        c += 1
                    Else
                        prps.SetTemplate(i, n, "(PANORAMA)" & srcFile.Replace(CommonUtil.GetSaveAppDir() & "\Backgrounds\", ""))
                    End If
                Else
                    ' As in the transfer export, only missing absolute or UNC paths are blanked.
                    If srcFile.IndexOf(":\") > 0 OrElse srcFile.IndexOf("\\") = 0 Then
                        prps.SetTemplate(i, n, "")
                    End If
                End If
            Next n

            ' export foregrounds'
            For n = 1 To prps(i).TemplateForegroundCount
                ' Foregrounds share the same counter and file list as templates.
                srcFile = prps.GetTemplateForeground(i, n)
                If File.Exists(srcFile) Then
                    If IndexOf(srcFile, CommonUtil.GetSaveAppDir()) = -1 Then
                        file2 = tmpdir & Format(c, "0000") & Path.GetExtension(srcFile)
                        If Path.GetExtension(file2).ToLower() = ".bmp" Then file2 = Path.ChangeExtension(file2, ".jpg")
                        td.FileName = Path.GetFileName(file2)
                        prps.ReplaceTemplate(srcFile, td.FileName, td.Width, td.Height)
                        If srcFile.Contains("LOWRES\") Then srcFile = srcFile.Remove(LastIndexOf(srcFile, "LOWRES\"), "LOWRES\".Length)
                        File.Copy(srcFile, file2, True)
                        File.SetAttributes(file2, FileAttributes.Normal)
                        lst.Add(td)
                        c += 1
                    Else
                        prps.SetTemplateForeground(i, n, "(FOREGROUND)" & srcFile.Replace(CommonUtil.GetSaveAppDir() & "\Foregrounds\", ""))
                    End If
                Else
                    If srcFile.IndexOf(":\") > 0 Or srcFile.IndexOf("\\") = 0 Then
                        prps.SetTemplateForeground(i, n, "")
                    End If
                End If
            Next n
        Next i

        ' Export Fonts
        prps.ExportFonts(tmpdir, cancelFlag)
        ' The collected file list and order data are handed on together for the order files.
        prps.ExportOrderFiles(tmpdir, lst, od)
        ' A cancel here, or in the page loop, returns before upload.dat is written, so an aborted
        ' upload folder has no upload.dat.
        If cancelFlag Then Exit Sub
        If cancelFlag Then Exit Sub

        ' Save values
        prps.Save(tmpdir & "upload.dat", False)

        ' Releases the working page set; the early Exit Sub paths above leave it to be collected.
        prps.Clear()
        prps = Nothing
    End Sub
#End Region

#Region "Print Handlers"

    ''' <summary>
    ''' Sets the first contact-sheet number to print. For any other print range pageIndex keeps its
    ''' previous value.
    ''' </summary>
    Private Sub Doc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Doc.BeginPrint
        If Doc.PrinterSettings.PrintRange = PrintRange.AllPages Then
            pageIndex = 1
        ElseIf Doc.PrinterSettings.PrintRange = PrintRange.SomePages Then
            pageIndex = Doc.PrinterSettings.FromPage
        End If
    End Sub

    ''' <summary>
    ''' Page 7 loads "ContactSheet007.jpg" from temp\&lt;DocumentName&gt;\ and stretches it over the
    ''' whole page. It is turned 90 degrees when the page is landscape.
    ''' </summary>
    Private Sub Doc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Doc.PrintPage
        img = Image.FromFile((CommonUtil.GetTempDir() & "\" & Doc.DocumentName & "\ContactSheet" & Format(pageIndex, "000") & ".jpg").Replace("\", IO.Path.DirectorySeparatorChar))
        If e.PageBounds.Width > e.PageBounds.Height Then img.RotateFlip(RotateFlipType.Rotate90FlipNone)
        e.Graphics.DrawImage(img, 0, 0, e.PageBounds.Width, e.PageBounds.Height)
        img.Dispose()
        img = Nothing
        pageIndex += 1
        ' ToPage sets the last sheet even when AllPages was chosen, so it must already hold the
        ' sheet count.
        e.HasMorePages = pageIndex <= Doc.PrinterSettings.ToPage
    End Sub

    ''' <summary>
    ''' Lets the user change printer and page range from the preview window. The button's Tag must
    ''' hold that PrintPreviewDialog, or the cast throws.
    ''' </summary>
    Private Sub PrintDialogButton(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New System.Windows.Forms.PrintDialog
        f.PrinterSettings = Doc.PrinterSettings
        f.AllowSomePages = True
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Doc.PrinterSettings = f.PrinterSettings
            ' Gives the document, with its new settings, back to the preview dialog.
            CType(CType(sender, Button).Tag, PrintPreviewDialog).Document = Doc
        End If
        f.Dispose()
        f = Nothing
    End Sub

    ''' <summary>
    ''' Renders the preview images at the chosen quality, then has PdfUtil build the PDF from them
    ''' with the shared progress dialog. The last argument is the negation of
    ''' IsCreatePdfBackgroundRun.
    ''' </summary>
    Public Sub CreatePdfAlbum(ByVal savePath As String, ByVal quality As PreviewQuality)
        _progressDlg = New ProgressDialog(FindForm)
        CreatePreviewImages(quality)
        PdfUtil.CreatePdf(savePath, _progressDlg, m_albumDirection, Not IsCreatePdfBackgroundRun)
        ' The Nothing check is kept because the dialog field may be cleared elsewhere during PDF
        ' creation.
        If _progressDlg IsNot Nothing Then
            _progressDlg.Dispose()
            _progressDlg = Nothing
        End If
    End Sub
#End Region

End Class
