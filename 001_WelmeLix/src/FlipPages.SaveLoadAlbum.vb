' Saves and reloads a FlipPages album and keeps a list of recently saved albums. When saving, the
' data of the two visible pages is copied from the page editors into the shared pagesSet, which is
' written through HTPageSet.Save, and then a row is updated or added in the XML recent list in the
' app's save directory. When loading, a page set is read, missing album properties are filled from
' the control's current settings, the visible pages are handed back to the editors and the view
' jumps to the stored last page. The template routines copy a template's frames and text boxes
' onto a page and clear the old ones unless Alt is held. Option Compare Text makes the string "="
' comparisons below case-insensitive.
Option Compare Text
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Partial Public Class FlipPages
    Inherits PictureBox

#Region "Save Open Album"

    ''' <summary>
    ''' Records fName and the album's descriptive fields in RecentAlbums.dat. If the file holds a
    ''' matching FileName, that row is updated; otherwise a row is appended. Every failure is
    ''' swallowed, so a broken recent list never stops an album save.
    ''' </summary>
    Private Sub SaveRecent(ByVal fName As String, ByRef ap As AlbumProperty)
        Dim recentSet As New DataSet
        Dim alrow As DataRow

        ' The columns are built here because the file is written with IgnoreSchema and carries no
        ' schema of its own. ReadXml then fills this table by matching element names.
        recentSet.Tables.Add("Recent")
        recentSet.Tables("Recent").Columns.Add("FileName", GetType(String))
        recentSet.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Location", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Name", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Photographer", GetType(String))
        recentSet.Tables("Recent").Columns.Add("PageCount", GetType(String))

        fName = fName.Trim
        Try
            Try
                recentSet.ReadXml(CommonUtil.GetSaveAppDir() + "\RecentAlbums.dat", XmlReadMode.InferSchema)
            Catch ex As Exception
                ' A read failure is taken to mean the file is in the plain one-path-per-line form.
                ' LoadOldRecent rewrites it as XML and the read is tried once more. If that also
                ' fails, the table is left as read so far and the save continues.
                LoadOldRecent()
                Try
                    recentSet.ReadXml(CommonUtil.GetSaveAppDir() + "\RecentAlbums.dat", XmlReadMode.InferSchema)
                Catch ex1 As Exception
                End Try
            End Try

            ' i is declared outside the loop so it can tell the next test whether a match was
            ' found. Exit For leaves i at the matching row, while a full pass leaves it equal to
            ' Rows.Count. With 3 rows and no match, i ends at 3 and a row is added. With an empty
            ' table the loop never runs, i stays 0 and a row is added.
            Dim i As Integer
            For i = 0 To recentSet.Tables("Recent").Rows.Count - 1
                ' Because of Option Compare Text and the Trim above, "C:\A\Trip.xml" matches a
                ' stored "c:\a\trip.xml".
                If recentSet.Tables("Recent").Rows(i).Item("FileName") = fName Then
                    recentSet.Tables("Recent").Rows(i).Item("CreateDate") = ap.CreateDate
                    recentSet.Tables("Recent").Rows(i).Item("Location") = ap.Location
                    recentSet.Tables("Recent").Rows(i).Item("Name") = ap.Name
                    recentSet.Tables("Recent").Rows(i).Item("Photographer") = ap.Photographer
                    recentSet.Tables("Recent").Rows(i).Item("PageCount") = ap.PageCount
                    Exit For
                End If
            Next
            If i = recentSet.Tables("Recent").Rows.Count Then
                'new file need to be added
                alrow = recentSet.Tables("Recent").NewRow
                alrow("FileName") = fName
                alrow("CreateDate") = ap.CreateDate
                alrow("Location") = ap.Location
                alrow("Name") = ap.Name
                alrow("Photographer") = ap.Photographer
                alrow("PageCount") = ap.PageCount
                recentSet.Tables("Recent").Rows.Add(alrow)
            End If
            recentSet.WriteXml(CommonUtil.GetSaveAppDir() + "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        Catch ex As Exception

        End Try
        recentSet.Dispose()
        recentSet = Nothing

    End Sub

    ''' <summary>
    ''' Turns a recent list stored as plain lines into the XML table form. Each distinct line
    ''' becomes a FileName with empty descriptive fields.
    ''' </summary>
    Private Sub LoadOldRecent()

        Dim recentSet As New DataSet
        Dim alrow As DataRow
        Dim sr As StreamReader
        Dim ar As New ArrayList

        recentSet.Tables.Add("Recent")
        recentSet.Tables("Recent").Columns.Add("FileName", GetType(String))
        recentSet.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Location", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Name", GetType(String))
        recentSet.Tables("Recent").Columns.Add("Photographer", GetType(String))
        recentSet.Tables("Recent").Columns.Add("PageCount", GetType(String))

        ' If the file cannot be opened or read, the catch leaves the table empty or partial, and
        ' the write below still replaces the file with that table.
        Try
            sr = File.OpenText(CommonUtil.GetSaveAppDir() + "\RecentAlbums.dat")
            While sr.Peek >= 0
                ar.Add(sr.ReadLine)
            End While
            sr.Close()
            Dim i As Integer
            For i = 0 To ar.Count - 1
                ' Only the first occurrence of each line becomes a row, so a path listed
                ' twice is kept once. With lines A, B, A the rows are A and B.
                ' ArrayList.IndexOf compares case-sensitively, unlike the Text comparison used
                ' elsewhere in this file.
                If ar.IndexOf(ar(i)) = i Then
                    'new file need to be added
                    Try
                        alrow = recentSet.Tables("Recent").NewRow
                        alrow("FileName") = ar(i)
                        alrow("CreateDate") = ""
                        alrow("Location") = ""
                        alrow("Name") = ""
                        alrow("Photographer") = ""
                        alrow("PageCount") = ""
                        recentSet.Tables("Recent").Rows.Add(alrow)
                    Catch ex As Exception
                    End Try
                End If
            Next
        Catch ex As Exception
        End Try
        ' This runs outside the Try, so an exception from writing goes back to SaveRecent, whose
        ' outer Catch absorbs it.
        recentSet.WriteXml(CommonUtil.GetSaveAppDir() + "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        recentSet.Dispose()
        recentSet = Nothing
   End Sub

    ''' <summary>
    ''' Stamps the page count and current page into albumMain and stores it under the "Main" key
    ''' next to the numbered pages, then writes the set. LastPage is what the load routines later
    ''' pass to SetPage.
    ''' </summary>
    Private Sub SaveAlbumData(ByVal ps As HT.HTPageSet, ByVal fName As String, ByVal autoSave As Boolean)

        albumMain.PageCount = m_pageCount
        albumMain.LastPage = m_curentPage
        ps.Item("Main") = albumMain
        ps.Save(fName, False)
        ' An auto-save also writes a second copy with the extension swapped and remembers its path
        ' in autoSaveFName. For example, C:\a\trip.xml also gives C:\a\trip.bak.
        If autoSave Then
            autoSaveFName = Path.ChangeExtension(fName, ".bak")
            ps.Save(autoSaveFName, False)
        End If
    End Sub

    ''' <summary>
    ''' Full save to FileName: creates the project folder if needed, collects the visible pages,
    ''' writes the album and its .bak copy, updates the recent list and marks the album as saved.
    ''' </summary>
    Public Function SaveAlbum() As Integer

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        If System.IO.Directory.Exists(projectDir) = False Then
            My.Computer.FileSystem.CreateDirectory(projectDir)
        End If
        ' A side is used only when its page number lies in 1..m_pageCount. Pages are numbered from
        ' 1, so 0 or a number past the count is skipped.
        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pgeRight.SetForeground()
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pgeLeft.SetForeground()
        End If

        ' The editors hold the latest edits of the visible pages, so their data must be copied
        ' into pagesSet before it is written.
        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If
        SaveAlbumData(pagesSet, FileName, True)
        SaveRecent(FileName, albumMain)
        InitEffects()
        IsSaved = True
        Cursor = System.Windows.Forms.Cursors.Arrow
    End Function

    ''' <summary>
    ''' Quick save to the GetTempAlbum path. Unlike SaveAlbum, it skips SetForeground, the .bak copy
    ''' and the recent list, and it leaves IsSaved unchanged.
    ''' </summary>
    Public Function SaveAlbumTemp() As Integer
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If
        SaveAlbumData(pagesSet, GetTempAlbum, False)
        InitEffects()
        Cursor = System.Windows.Forms.Cursors.Arrow
    End Function




    ''' <summary>
    ''' Save As: only the file-name part of XMLfile is kept, joined to projectDir. With projectDir
    ''' "C:\proj\" and XMLfile "D:\x\my.xml", the album goes to "C:\proj\my.xml". This relies on
    ''' projectDir ending in a backslash, as the load routines set it.
    ''' </summary>
    Public Function SaveAsAlbum(ByRef f As Form, ByVal XMLfile As String) As Integer

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        If System.IO.Directory.Exists(projectDir) = False Then
            My.Computer.FileSystem.CreateDirectory(projectDir)
        End If
        FileName = projectDir + Path.GetFileName(XMLfile)
        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pgeRight.SetForeground()
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pgeLeft.SetForeground()
        End If

        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If

        SaveAlbumData(pagesSet, FileName, True)

        SaveRecent(FileName, albumMain)
        IsSaved = True
        InitEffects()
        ' The window title shows the new path so the form reflects the renamed album.
        f.Text = TRE("Album") + "-" + FileName
        Cursor = System.Windows.Forms.Cursors.Arrow
    End Function

    ''' <summary>
    ''' Stores encoded order text in the album properties and puts them back under "Main". Nothing
    ''' is written to disk until the next save. If encoding throws, OrderData keeps its old value.
    ''' </summary>
    Public Sub SaveOrders(ByVal o As String)

        Try
            albumMain.OrderData = EnCodeUTF32(o)
        Catch ex As Exception
        End Try
        pagesSet("Main") = albumMain


    End Sub

    ''' <summary>
    ''' The decoded order data is parsed as XML, and the Notes value of the first row of its "Main"
    ''' table is returned. Missing data, a missing table or column, no rows, or a decode failure all
    ''' give "".
    ''' </summary>
    Public Function LoadOrdersNotes() As String
        Try
            Dim ds1 As New DataSet
            ds1.ReadXml(New StringReader(DeCodeUTF32(pagesSet("Main").OrderData)))
            LoadOrdersNotes = Convert.ToString(ds1.Tables("Main").Rows(0).Item("Notes"))
            ds1.Dispose()
            ds1 = Nothing
        Catch ex As Exception
            LoadOrdersNotes = ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the decoded order text as stored, or "" when there is none or decoding fails.
    ''' </summary>
    Public Function LoadOrders() As String
        Try
            LoadOrders = DeCodeUTF32(pagesSet("Main").OrderData)
        Catch ex As Exception
            LoadOrders = ""
        End Try

    End Function


    ''' <summary>
    ''' Opens an album file for editing. FileName and IsSaved are set before the load is tried, so
    ''' they change even when the file is rejected below.
    ''' </summary>
    Public Function LoadAlbum(ByRef f As Form, ByVal XMLfile As String) As Boolean


        Cursor = System.Windows.Forms.Cursors.WaitCursor


        FileName = XMLfile
        IsSaved = True
        InitEffects()
        If Not pagesSet.Load(XMLfile) Then
            Cursor = System.Windows.Forms.Cursors.Arrow
            ' The message box uses right-to-left reading when the current album direction is
            ' Hebrew.
            MsgBox(TRE("Not an Album Format!"), MsgBoxStyle.Critical Or IIf(AlbumDirection = ProductDir.Hebrew, MsgBoxStyle.MsgBoxRtlReading, 0), "Photo Room designer")
            Return False
        End If

        m_curentPage = 1
        ' One entry of the set is the "Main" property record, so the page count is one less than
        ' the set's size.
        PageCount = pagesSet.Count - 1
        RefreshPageMenu()
        albumMain = pagesSet("Main")
        ' Older files may lack these properties, so each missing one gets a default from the
        ' control or an empty value.
        albumMain.AlbumDirection = IIf(albumMain.AlbumDirection Is Nothing, AlbumDirection, albumMain.AlbumDirection)
        ' "= Nothing" is also true for a zero value, so a stored height of 0 falls back to
        ' m_pageHeight just like a missing one.
        albumMain.AlbumHeight = IIf(albumMain.AlbumHeight = Nothing, m_pageHeight, albumMain.AlbumHeight)
        albumMain.AlbumWidth = IIf(albumMain.AlbumWidth = Nothing, m_pageWidth, albumMain.AlbumWidth)
        If albumMain.AlbumID = Nothing Then
            ' Without an ID, orientation decides: wider than tall gives Horz1, and otherwise,
            ' including a square album, gives Vert1.
            albumMain.AlbumID = IIf(albumMain.AlbumWidth > albumMain.AlbumHeight, ProductTypeID.Horz1, ProductTypeID.Vert1)
        End If

        albumMain.CreateDate = IIf(albumMain.CreateDate Is Nothing, "", albumMain.CreateDate)
        albumMain.FirstTransparent = IIf(albumMain.FirstTransparent Is Nothing, False, albumMain.FirstTransparent)
        albumMain.LastTransparent = IIf(albumMain.LastTransparent Is Nothing, False, albumMain.LastTransparent)
        albumMain.Location = IIf(albumMain.Location Is Nothing, "", albumMain.Location)
        albumMain.Name = IIf(albumMain.Name Is Nothing, "", albumMain.Name)
        albumMain.PageCount = IIf(albumMain.PageCount Is Nothing, PageCount, albumMain.PageCount)
        albumMain.Photographer = IIf(albumMain.Photographer Is Nothing, "", albumMain.Photographer)
        albumMain.SN = IIf(albumMain.SN Is Nothing, "", albumMain.SN)
        albumMain.Version = IIf(albumMain.Version Is Nothing, AlbumVersion, albumMain.Version)
        ' A stored direction of "0" selects English and any other value selects Hebrew.
        ' LoadImportAlbum instead copies the stored value as it is.
        AlbumDirection = IIf(albumMain.AlbumDirection = "0", ProductDir.English, ProductDir.Hebrew)
        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pgeRight.SetPageData(pagesSet(CurentRightPage))
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        End If
        AlbumDescription = albumMain
        Cursor = System.Windows.Forms.Cursors.Arrow
        UndoRedo()

        ' The view goes to the page that was current at the last save.
        SetPage(albumMain.LastPage, False)
        ' projectDir follows the opened file's folder and ends in "\", which SaveAsAlbum relies on
        ' when it builds a path.
        projectDir = Path.GetDirectoryName(FileName) + "\"
        f.Text = TRE("Album") + "-" + FileName
        Return True
    End Function

    ''' <summary>
    ''' Imports an album as a new, unsaved project. FileName is cleared and IsSaved is set to False.
    ''' AddLOWRESDir receives the source folder, and projectDir points at that folder. The form
    ''' title is not changed here.
    ''' </summary>
    Public Function LoadImportAlbum(ByVal xmlFile As String) As Boolean

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        FileName = ""
        InitEffects()
        If Not pagesSet.Load(xmlFile) Then
            Cursor = System.Windows.Forms.Cursors.Arrow
            MsgBox(TRE("Not an Album Format!"), MsgBoxStyle.Critical Or IIf(AlbumDirection = ProductDir.Hebrew, MsgBoxStyle.MsgBoxRtlReading, 0), "Photo Room designer")
            Return False
        End If

        ' The source folder ends in "\", matching the projectDir form set later.
        pagesSet.AddLOWRESDir(Path.GetDirectoryName(xmlFile) + "\")

        m_curentPage = 1
        PageCount = pagesSet.Count - 1
        RefreshPageMenu()
        albumMain = pagesSet("Main")
        albumMain.AlbumDirection = IIf(albumMain.AlbumDirection Is Nothing, AlbumDirection, albumMain.AlbumDirection)
        albumMain.AlbumHeight = IIf(albumMain.AlbumHeight = Nothing, m_pageHeight, albumMain.AlbumHeight)
        albumMain.AlbumWidth = IIf(albumMain.AlbumWidth = Nothing, m_pageWidth, albumMain.AlbumWidth)
        If albumMain.AlbumID = Nothing Then
            albumMain.AlbumID = IIf(albumMain.AlbumWidth > albumMain.AlbumHeight, ProductTypeID.Horz1, ProductTypeID.Vert1)
        End If

        albumMain.CreateDate = IIf(albumMain.CreateDate Is Nothing, "", albumMain.CreateDate)
        albumMain.FirstTransparent = IIf(albumMain.FirstTransparent Is Nothing, False, albumMain.FirstTransparent)
        albumMain.LastTransparent = IIf(albumMain.LastTransparent Is Nothing, False, albumMain.LastTransparent)
        albumMain.Location = IIf(albumMain.Location Is Nothing, "", albumMain.Location)
        albumMain.Name = IIf(albumMain.Name Is Nothing, "", albumMain.Name)
        albumMain.PageCount = IIf(albumMain.PageCount Is Nothing, PageCount, albumMain.PageCount)
        albumMain.Photographer = IIf(albumMain.Photographer Is Nothing, "", albumMain.Photographer)
        albumMain.SN = IIf(albumMain.SN Is Nothing, "", albumMain.SN)
        albumMain.Version = IIf(albumMain.Version Is Nothing, AlbumVersion, albumMain.Version)
        AlbumDirection = albumMain.AlbumDirection
        If CurentRightPage > 0 AndAlso (CurentRightPage <= m_pageCount) Then
            pgeRight.SetPageData(pagesSet(CurentRightPage))
        End If
        If CurentLeftPage > 0 AndAlso (CurentLeftPage <= m_pageCount) Then
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        End If
        AlbumDescription = albumMain
        IsSaved = False
        Cursor = System.Windows.Forms.Cursors.Arrow
        UndoRedo()

        SetPage(albumMain.LastPage, False)
        projectDir = Path.GetDirectoryName(xmlFile) + "\"
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Copies a template's frame layout onto one stored page by page number, leaving the page
    ''' editors untouched.
    ''' </summary>
    Private Sub AddTemplate(ByVal page As Integer, ByVal p As PageProperty)
        Dim pr As PageProperty
        pr = pagesSet.Item(page)
        ' Only the template count and a copy of the list are replaced, so each page gets its own
        ' frames. The other page properties are kept, and the result is written back into pagesSet.
        pr.TemplateCount = p.TemplateCount
        pr.TemplateList = p.TemplateList.Clone()
        pagesSet.Item(page) = pr

    End Sub

    ''' <summary>
    ''' Applies a template to the right page. Unless Alt is held, the right page's frames and text
    ''' boxes are cleared first, along with the left page's when it holds a double template. With
    ''' Alt, the template is added on top of the existing content.
    ''' </summary>
    Private Sub AddRightTemplate(ByVal p As PageProperty)
        If ModifierKeys <> Keys.Alt Then
            pgeRight.DeleteTemplates()
            pgeRight.DeleteTextTemplates()
            If pgeLeft.IsDoubleTemplates Then
                pgeLeft.DeleteTemplates()
                pgeLeft.DeleteTextTemplates()
            End If
        End If
        Dim i As Integer
        Dim t As Object
        ' The template lists are 1-based, so a count of 0 adds nothing.
        For i = 1 To p.TemplateCount
            t = p.TemplateList.Item(i)
            pgeRight.AddTemplate(t)
        Next
        ' Each text box is emptied and set to right-to-left (1) or left-to-right (0) from
        ' MainInit.flagRTL before being added.
        For i = 1 To p.TemplateTextCount
            t = p.TemplateTextList(i)
            t.TextString = ""
            t.RTL = IIf(MainInit.flagRTL, 1, 0)
            pgeRight.AddText(t)
        Next

        InitEffects()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Like AddRightTemplate, but each new frame is also given an image. The images come from the
    ''' files selected in m_imgList, split into horizontal and vertical lists. If none are selected,
    ''' the right page's own images are used.
    ''' </summary>
    Private Sub AddRightTemplateWithImages(ByVal p As PageProperty)
        Dim i As Integer, horizontalImagesPicked As Integer, verticalImagesPicked As Integer
        Dim o As Object
        Dim t As TemplateControl

        Dim imgHorzArray As List(Of String) = Nothing
        Dim imgVertArray As List(Of String) = Nothing
        If Not m_imgList Is Nothing Then
            m_imgList.GetSelectedFiles(imgHorzArray, imgVertArray, albumMain.AlbumDirection)
        End If
        If Not imgHorzArray Is Nothing Then
            If (imgHorzArray.Count + imgVertArray.Count) = 0 Then
                pgeRight.GetImages(imgHorzArray, imgVertArray)
            End If
        End If

        If ModifierKeys <> Keys.Alt Then
            pgeRight.DeleteTemplates()
            pgeRight.DeleteTextTemplates()
            If pgeLeft.IsDoubleTemplates Then
                pgeLeft.DeleteTemplates()
                pgeLeft.DeleteTextTemplates()
            End If
        End If

        ' Frames come from GetTemplateProperties with the album width rather than from
        ' TemplateList directly. Both counters start at 0, and the same pair is passed to every
        ' frame's SetVerticalOrHorizontalImage call.
        For Each o In p.GetTemplateProperties(False, pgeRight.GetAlbumWidth)
            t = pgeRight.AddTemplate(o)
            t.SetVerticalOrHorizontalImage(imgHorzArray, imgVertArray, horizontalImagesPicked, verticalImagesPicked)
        Next
        For i = 1 To p.TemplateTextCount
            o = p.TemplateTextList(i)
            o.TextString = ""
            o.RTL = IIf(MainInit.flagRTL, 1, 0)
            pgeRight.AddText(o)
        Next

        InitEffects()
        DesignerRefresh()
        ' The selection is cleared once the images are placed, so the next template starts from a
        ' fresh selection.
        If Not m_imgList Is Nothing Then
            m_imgList.UnselectAll()
        End If
        InitSelectTemplates()
        IsSaved = False

    End Sub

    ''' <summary>
    ''' Applies a template to the left page only. Without Alt, just the left page is cleared, and
    ''' the right page is never touched.
    ''' </summary>
    Private Sub AddLeftTemplate(ByVal p As PageProperty, ByVal isRightDrop As Boolean)
        If ModifierKeys <> Keys.Alt Then
            pgeLeft.DeleteTemplates()
            pgeLeft.DeleteTextTemplates()
        End If
        Dim i As Integer
        Dim t As Object
        For i = 1 To p.TemplateCount
            t = p.TemplateList.Item(i)
            pgeLeft.AddTemplate(t)
        Next
        For i = 1 To p.TemplateTextCount
            t = p.TemplateTextList(i)
            t.TextString = ""
            t.RTL = IIf(MainInit.flagRTL, 1, 0)
            pgeLeft.AddText(t)
        Next
        InitEffects()
        IsSaved = False

    End Sub


End Class
