' Saves and loads card albums held in pagesSet, keeps a recent-albums list, and turns a page's
' background into a reusable foreground. Each save first copies the left page editor's data back
' into pagesSet. SaveAlbumData then stores the album properties under the "Main" key and writes
' the set, and the user-facing saves also update RecentAlbums.dat. The load paths read a set, fill
' missing album properties from the current defaults, hand the current left page to pgeLeft and
' jump to the stored last page. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text
Option Explicit On

Partial Public Class Cards
Inherits System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Copies the page's first template image into the single or double foreground folders as a new
    ''' numbered foreground, then saves a one-page template set with the same number and reloads the
    ''' matching foreground list.
    ''' </summary>
    Private Sub pgeRightLeftSaveMyForegrounds(ByVal pageIndex As Integer)

        Dim pgs As New HT.HTPageSet
        Dim p As PageProperty
        Dim newTemplateP As TemplateProperty
        Dim newTX As TextProperty
        Dim newFGFile As String
        Dim b As Boolean
        Dim i As Integer
        Dim alm As AlbumProperty

        ' The foreground path is expected to end in "\LOWRES", so the part before the last
        ' "\LOWRES" is created first, then LOWRES itself, then its LOWRESRESIZE subfolder; for
        ' example "C:\Fg\LOWRES" also creates "C:\Fg".
        If Not IO.Directory.Exists(myForegroundPath) Then
            IO.Directory.CreateDirectory(myForegroundPath.Remove(Module1.LastIndexOf(myForegroundPath, "\LOWRES"), "\LOWRES".Length))
            IO.Directory.CreateDirectory(myForegroundPath)
            IO.Directory.CreateDirectory(myForegroundPath + "\LOWRESRESIZE\") ' M000 -Create the resize directory

        End If
        If Not IO.Directory.Exists(myForegroundPathDbl) Then
            IO.Directory.CreateDirectory(myForegroundPathDbl.Remove(Module1.LastIndexOf(myForegroundPathDbl, "\LOWRES"), "\LOWRES".Length))
            IO.Directory.CreateDirectory(myForegroundPathDbl)
            IO.Directory.CreateDirectory(myForegroundPathDbl + "\LOWRESRESIZE\") 'M000
        End If

        ' Flushes the left page editor into pagesSet first, so unsaved edits on that page are part
        ' of the foreground.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If

        ' b chooses everything below: the "FD" prefix, the Dbl folders and list, and a doubled
        ' template width.
        b = pagesSet.IsDoublePage(pageIndex, CInt(PageWidth))
        p = pagesSet.Item(pageIndex)
        newTemplateP = CType(p.TemplateList(0), TemplateProperty) ' always take the backroud ?
        ' An empty background file name stops here, before any file is copied.
        If newTemplateP.FileName.Length = 0 Then
            MsgBox(TRE("This Background is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Exit Sub
        End If
        If b Then
            ' The number is the list's current button count, for example 3 buttons give "FD3.frg".
            ' The .tml name below uses the same count, so the two files pair up.
            newFGFile = "FD" & m_myForegroundsListDbl.ButtonCount & ".frg"
            ' Three copies are made: the full-size image from the folder above LOWRES, the LOWRES
            ' image, and the LOWRESRESIZE image. File.Copy without overwrite throws if a target
            ' already exists, and nothing here catches it.
            IO.File.Copy(newTemplateP.FileName.Remove(Module1.LastIndexOf(newTemplateP.FileName, "LOWRES\"), "LOWRES\".Length), (myForegroundPathDbl.Remove(Module1.LastIndexOf(myForegroundPathDbl, "\LOWRES"), "\LOWRES".Length) + "\" & newFGFile))
            IO.File.Copy(newTemplateP.FileName, (myForegroundPathDbl + "\" & newFGFile))
            IO.File.Copy(newTemplateP.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), (myForegroundPathDbl + "\LOWRESRESIZE\" & newFGFile))
        Else
            newFGFile = "F" & m_myForegroundsList.ButtonCount & ".frg"
            IO.File.Copy(newTemplateP.FileName.Remove(Module1.LastIndexOf(newTemplateP.FileName, "LOWRES\"), "LOWRES\".Length), (myForegroundPath.Remove(LastIndexOf(myForegroundPath, "\LOWRES"), "\LOWRES".Length) + "\" & newFGFile))
            IO.File.Copy(newTemplateP.FileName, (myForegroundPath + "\" & newFGFile))
            IO.File.Copy(newTemplateP.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), (myForegroundPath + "\LOWRESRESIZE\" & newFGFile))
        End If
        With p
            ' The loop runs from 0 through TemplateCount inclusive. It moves every template to
            ' page 1, marks it as a foreground and blanks its file name, then writes the changed
            ' item back into the list.
            For i = 0 To .TemplateCount
                newTemplateP = CType(.TemplateList.Item(i), TemplateProperty)
                With newTemplateP
                    .PageIndex = 1
                    .ID = PageElementsType.ForegroundType

                    .FileName = ""
                End With
                .TemplateList(i) = newTemplateP
            Next

            ' Appends one more template, built from item 0, that shows the new foreground file at
            ' the origin over the full page. With m_pageWidth 500 and b set, the width is 1000.
            .TemplateCount = .TemplateCount + 1

            newTemplateP = CType(.TemplateList.Item(0), TemplateProperty)
            With newTemplateP
                .Index = p.TemplateCount
                .FileName = newFGFile
                .X = 0 : .Y = 0
                .Width = IIf(b, m_pageWidth * 2, m_pageWidth)
                .Height = m_pageHeight
            End With
            .TemplateList.Add(.TemplateCount, newTemplateP)

            ' Texts are numbered from 1. They keep their positions but lose their strings.
            For i = 1 To .TemplateTextCount ' remove all texts of page 0 and set index of all texts as page 1
                newTX = CType(.TemplateTextList.Item(i), TextProperty)
                With newTX
                    .PageIndex = 1
                    .TextString = ""
                End With
                p.TemplateTextList.Item(i) = newTX
            Next
        End With

        ' The page becomes page 1 of a one-page set, and "Main" carries the album size and
        ' direction with PageCount 1.
        pgs.Add(1, p)
        With alm
            .AlbumID = albumMain.AlbumID
            .Version = AlbumVersion : .AlbumDirection = AlbumDirection : .AlbumHeight = m_pageHeight : .AlbumWidth = m_pageWidth : .PageCount = 1
        End With
        pgs.Item("Main") = alm
        If b Then
            ' The list is reloaded only after the save, so the button count used in the name has
            ' not yet grown.
            pgs.Save(myForegroundPathDbl & "\FD" & m_myForegroundsListDbl.ButtonCount & ".tml", False)
            m_myForegroundsListDbl.LoadForegrounds(True, New String() {myForegroundPathDbl})
        Else
            pgs.Save(myForegroundPath & "\F" & m_myForegroundsList.ButtonCount & ".tml", False)
            m_myForegroundsList.LoadForegrounds(False, New String() {myForegroundPath})
        End If

        pgs.Clear()
        pgs = Nothing
    End Sub

    ''' <summary>
    ''' Refreshes the effects table from the chosen element's image. It does nothing when there is
    ''' no element, when the effect list is hidden, when the element is text, or when the element
    ''' has no file. The element is late-bound, so GetID, FileName, GetImage and GetEffectsType are
    ''' resolved at run time.
    ''' </summary>
    Private Sub pgeRightLeftRefreshEffectsEV(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim fName As String

        If templateSourceControl Is Nothing Then Exit Sub
        If Not (m_myEffectList.Visible) Then Exit Sub

        If templateSourceControl.GetID = PageElementsType.TextType Then Exit Sub

        ' Lets pending window messages run before the wait cursor and the effect rendering.
        System.Windows.Forms.Application.DoEvents()
        fName = templateSourceControl.FileName
        If fName.Length = 0 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        m_myEffectList.RefreshTableEffects(templateSourceControl.GetImage, _
           templateSourceControl.GetEffectsType)
        Me.Cursor = Cursors.Arrow
        ' Any refresh of effects marks the album as changed.
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' Adds or updates the row for fName in RecentAlbums.dat. The six string columns are defined
    ''' before reading, so the XML read fills a known table.
    ''' </summary>
    Private Sub SaveRecent(ByVal fName As String, ByRef ap As AlbumProperty)
        Dim ds As New DataSet
        Dim myRow As DataRow
        Dim found As Boolean
        Dim i As Integer
        ds.Tables.Add("Recent")
        ds.Tables("Recent").Columns.Add("FileName", GetType(String))
        ds.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        ds.Tables("Recent").Columns.Add("Location", GetType(String))
        ds.Tables("Recent").Columns.Add("Name", GetType(String))
        ds.Tables("Recent").Columns.Add("Photographer", GetType(String))
        ds.Tables("Recent").Columns.Add("PageCount", GetType(String))

        ' Trimming before the match makes " a.xml" and "a.xml" the same entry.
        fName = fName.Trim
        Try
            Try
                ' If the read fails, the file is treated as the older format: LoadOldRecent
                ' rewrites it and the read is retried. A failed retry leaves the table as it
                ' stands.
                ds.ReadXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlReadMode.InferSchema)
            Catch ex1 As Exception
                LoadOldRecent()
                Try
                    ds.ReadXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlReadMode.InferSchema)
                Catch ex11 As Exception
                End Try
            End Try
            found = False
            For i = 0 To ds.Tables("Recent").Rows.Count - 1
                ' Under Option Compare Text, "C:\A.xml" and "c:\a.xml" match the same row. Only
                ' the first match is updated.
                If ds.Tables("Recent").Rows(i)("FileName") = fName Then
                    ds.Tables("Recent").Rows(i)("CreateDate") = ap.CreateDate
                    ds.Tables("Recent").Rows(i)("Location") = ap.Location
                    ds.Tables("Recent").Rows(i)("Name") = ap.Name
                    ds.Tables("Recent").Rows(i)("Photographer") = ap.Photographer
                    ds.Tables("Recent").Rows(i)("PageCount") = ap.PageCount
                    found = True
                    Exit For
                End If
            Next
            If Not (found) Then
                myRow = ds.Tables("Recent").NewRow
                myRow("FileName") = fName
                myRow("CreateDate") = ap.CreateDate
                myRow("Location") = ap.Location
                myRow("Name") = ap.Name
                myRow("Photographer") = ap.Photographer
                myRow("PageCount") = ap.PageCount
                ds.Tables("Recent").Rows.Add(myRow)
            End If
            ' Only data is written, without schema. Any failure in this block, including one
            ' inside LoadOldRecent, is ignored, and the caller carries on.
            ds.WriteXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        Catch ex As Exception
        End Try
        ds.Dispose()
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Converts a recent list stored as plain text, one file name per line, into the XML table form
    ''' with every other column empty.
    ''' </summary>
    Private Sub LoadOldRecent()
        Dim ds As New DataSet
        Dim myRow As DataRow
        Dim myReader As IO.StreamReader
        Dim myList As New ArrayList
        Dim i As Integer

        ds.Tables.Add("Recent")
        ds.Tables("Recent").Columns.Add("FileName", GetType(String))
        ds.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        ds.Tables("Recent").Columns.Add("Location", GetType(String))
        ds.Tables("Recent").Columns.Add("Name", GetType(String))
        ds.Tables("Recent").Columns.Add("Photographer", GetType(String))
        ds.Tables("Recent").Columns.Add("PageCount", GetType(String))

        Try
            myReader = IO.File.OpenText(GetSaveAppDir() & "\RecentAlbums.dat")

            ' Peek returns -1 at end of file, so every line is read, including blank ones.
            Do While myReader.Peek >= 0
                myList.Add(myReader.ReadLine)
            Loop

            myReader.Close()
            For i = 0 To myList.Count - 1
                ' Only the first occurrence of a line is kept, so a line listed more than once
                ' gives one row.
                If myList.IndexOf(myList(i)) = i Then
                    Try
                        myRow = ds.Tables("Recent").NewRow
                        myRow("FileName") = myList(i)
                        myRow("CreateDate") = ""
                        myRow("Location") = ""
                        myRow("Name") = ""
                        myRow("Photographer") = ""
                        myRow("PageCount") = ""
                        ds.Tables("Recent").Rows.Add(myRow)
                    Catch ex As Exception
                    End Try
                End If
            Next
        Catch ex As Exception
        End Try
        ' The write is outside the Try. If the old file could not be read, an empty table replaces
        ' it, and a write failure passes to the caller.
        ds.WriteXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        ds.Dispose()
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Stamps albumMain with the page count (as a string) and the current page, so a later load can
    ''' reopen at that page, and stores it under "Main" before writing.
    ''' </summary>
    Private Sub SaveAlbumData(ByVal ps As HT.HTPageSet, ByVal fName As String, ByVal autoSave As Boolean)
        albumMain.PageCount = CStr(m_pageCount)
        albumMain.LastPage = m_curentPage
        ps.Item("Main") = albumMain
        ps.Save(fName, False)
        If autoSave Then
            ' With autoSave, a second copy goes beside the album with a .bak extension, for
            ' example "C:\P\card.xml" gives "C:\P\card.bak". The path is kept in autoSaveFName.
            autoSaveFName = System.IO.Path.ChangeExtension(fName, ".bak")
            ps.Save(autoSaveFName, False)
        End If

    End Sub

    ''' <summary>
    ''' Saves to the current FileName with a .bak copy, updates the recent list and marks the album
    ''' saved.
    ''' </summary>
    Public Function SaveAlbum() As Integer
        Me.Cursor = Cursors.WaitCursor

        If Not (IO.Directory.Exists(projectDir)) Then
            My.Computer.FileSystem.CreateDirectory(projectDir)
        End If

        ' SetForeground runs before GetPageData so the captured page data already reflects it.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData

        SaveAlbumData(pagesSet, Me.FileName, True)
        SaveRecent(FileName, albumMain)
        InitEffects()
        Me.IsSaved = True
        Me.Cursor = Cursors.Arrow
    End Function

    ''' <summary>
    ''' Writes to the temp album path only. It makes no .bak copy, does not call SetForeground,
    ''' leaves the recent list alone and does not mark the album saved.
    ''' </summary>
    Public Function SaveAlbumTemp() As Integer
        Me.Cursor = Cursors.WaitCursor
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If


        SaveAlbumData(pagesSet, Me.GetTempAlbum, False)
        InitEffects()
        Me.Cursor = Cursors.Arrow
    End Function

    ''' <summary>
    ''' Saves under a new name and retitles the form.
    ''' </summary>
    Public Function SaveAsAlbum(ByRef f As Form, ByVal XMLfile As String) As Integer
        Me.Cursor = Cursors.WaitCursor

        If Not (IO.Directory.Exists(projectDir)) Then
            My.Computer.FileSystem.CreateDirectory(projectDir)
        End If

        ' Only the file name of XMLfile is kept, placed in projectDir. For example, projectDir
        ' "C:\P\" and XMLfile "D:\x\c.xml" give "C:\P\c.xml".
        Me.FileName = projectDir & System.IO.Path.GetFileName(XMLfile)
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If

        SaveAlbumData(pagesSet, FileName, True)
        SaveRecent(FileName, albumMain)
        Me.IsSaved = True
        InitEffects()
        f.Text = TRE("Card") & "-" & FileName
        Me.Cursor = Cursors.Arrow
    End Function

    ''' <summary>
    ''' Opens an album file for editing and makes it the current file and folder.
    ''' </summary>
    Public Function LoadAlbum(ByRef f As Form, ByVal XMLfile As String) As Boolean ' M001

        Me.Cursor = Cursors.WaitCursor
        ' FileName and IsSaved are set before the load, so they hold these values even when the
        ' load fails.
        Me.FileName = XMLfile

        Me.IsSaved = True
        InitEffects()

        If Not (pagesSet.Load(XMLfile)) Then
            Me.Cursor = Cursors.Arrow
            MsgBox(TRE("Not an Card Format!"), MsgBoxStyle.Critical Or IIf(AlbumDirection = ProductDir.Hebrew, MsgBoxStyle.MsgBoxRtlReading, 0), "Photo Room designer")
            Return (False)
        End If
        m_curentPage = 1
        ' One entry of the set is "Main", so 5 entries give 4 pages.
        Me.PageCount = pagesSet.Count - 1
        Me.albumMain = pagesSet.Item("Main")
        With albumMain
            ' Missing properties, and a zero height or width, fall back to the current defaults,
            ' so older files load with complete album data.
            .AlbumDirection = IIf(.AlbumDirection Is Nothing, AlbumDirection, .AlbumDirection)
            .AlbumHeight = IIf(.AlbumHeight = 0, m_pageHeight, .AlbumHeight)
            .AlbumWidth = IIf(.AlbumWidth = 0, m_pageWidth, .AlbumWidth)
            .CreateDate = IIf(.CreateDate Is Nothing, "", .CreateDate)
            .FirstTransparent = IIf(.FirstTransparent Is Nothing, False, .FirstTransparent)
            .LastTransparent = IIf(.LastTransparent Is Nothing, False, .LastTransparent)
            .Location = IIf(.Location Is Nothing, "", .Location)
            .Name = IIf(.Name Is Nothing, "", .Name)
            .PageCount = IIf(.PageCount Is Nothing, PageCount, .PageCount)
            .Photographer = IIf(.Photographer Is Nothing, "", .Photographer)
            .SN = IIf(.SN Is Nothing, "", .SN)
            .Version = IIf(.Version Is Nothing, AlbumVersion, .Version)
        End With
        ' A stored direction of "0" means English, and any other value means Hebrew.
        AlbumDirection = IIf(albumMain.AlbumDirection = "0", ProductDir.English, ProductDir.Hebrew)
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        End If

        AlbumDescription = albumMain
        RefreshFolding()
        Me.Cursor = Cursors.Arrow
        UndoRedo()
        SetPage(albumMain.LastPage, False)
        ' projectDir becomes the album's own folder with a trailing backslash, which is the form
        ' SaveAsAlbum expects.
        projectDir = IO.Path.GetDirectoryName(FileName) & "\"
        f.Text = TRE("Card") & "-" & FileName
        Return (True)

    End Function

    ''' <summary>
    ''' Opens an album from elsewhere as an unnamed, unsaved album. Image paths are pointed at the
    ''' import folder through AddLOWRESDir.
    ''' </summary>
    Public Function LoadImportAlbum(ByVal XMLfile As String) As Boolean 'M001

        Me.Cursor = Cursors.WaitCursor
        Me.FileName = ""

        InitEffects()

        If Not (pagesSet.Load(XMLfile)) Then
            Me.Cursor = Cursors.Arrow
            MsgBox(TRE("Not an Card Format!"), MsgBoxStyle.Critical Or IIf(AlbumDirection = ProductDir.Hebrew, MsgBoxStyle.MsgBoxRtlReading, 0), "Photo Room designer")
            Return (False)
        End If
        pagesSet.AddLOWRESDir(IO.Path.GetDirectoryName(XMLfile) & "\")
        m_curentPage = 1
        Me.PageCount = pagesSet.Count - 1
        Me.albumMain = pagesSet.Item("Main")
        With albumMain
            .AlbumDirection = IIf(.AlbumDirection Is Nothing, AlbumDirection, .AlbumDirection)
            .AlbumHeight = IIf(.AlbumHeight = 0, m_pageHeight, .AlbumHeight)
            .AlbumWidth = IIf(.AlbumWidth = 0, m_pageWidth, .AlbumWidth)
            .CreateDate = IIf(.CreateDate Is Nothing, "", .CreateDate)
            .FirstTransparent = IIf(.FirstTransparent Is Nothing, False, .FirstTransparent)
            .LastTransparent = IIf(.LastTransparent Is Nothing, False, .LastTransparent)
            .Location = IIf(.Location Is Nothing, "", .Location)
            .Name = IIf(.Name Is Nothing, "", .Name)
            .PageCount = IIf(.PageCount Is Nothing, PageCount, .PageCount)
            .Photographer = IIf(.Photographer Is Nothing, "", .Photographer)
            .SN = IIf(.SN Is Nothing, "", .SN)
            .Version = IIf(.Version Is Nothing, AlbumVersion, .Version)
        End With
        ' The stored direction is taken as it is, unlike LoadAlbum, which maps "0" to English.
        AlbumDirection = albumMain.AlbumDirection
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        AlbumDescription = albumMain
        Me.IsSaved = False
        RefreshFolding()
        Me.Cursor = Cursors.Arrow
        UndoRedo()
        SetPage(albumMain.LastPage, False)
        projectDir = IO.Path.GetDirectoryName(XMLfile) & "\"

        Return (True)

    End Function

    ''' <summary>
    ''' Replaces only the template count and template list of the page. The page's texts and other
    ''' data stay as they are.
    ''' </summary>
    Private Sub AddTemplate(ByVal page As Integer, ByVal p As PageProperty)
        'This is used for the undo command to restore a deleted page
        Dim tmpP As PageProperty
        tmpP = pagesSet.Item(page)
        tmpP.TemplateCount = p.TemplateCount
        tmpP.TemplateList = p.TemplateList
        pagesSet.Item(page) = tmpP
    End Sub

    Private Sub AddLeftTemplate(ByVal p As PageProperty, ByVal isRightDrop As Boolean)
        ' Add a page from the shelf to left page
        Dim i As Integer
        Dim tmpTemplate As Object

        ' Holding Alt keeps the left page's existing templates and texts and adds the shelf page
        ' on top. Otherwise they are deleted first.
        If Not (Control.ModifierKeys = Keys.Alt) Then
            pgeLeft.DeleteTemplates()
            pgeLeft.DeleteTextTemplates()
        End If
        ' Templates and texts of the shelf page are numbered from 1.
        For i = 1 To p.TemplateCount
            tmpTemplate = p.TemplateList.Item(i)
            pgeLeft.AddTemplate(CType(tmpTemplate, TemplateProperty))
        Next

        For i = 1 To p.TemplateTextCount
            tmpTemplate = p.TemplateTextList.Item(i)
            ' Shelf texts arrive empty, with their RTL flag set from flagRTL as 1 or 0.
            tmpTemplate.TextString = "" ' M000
            tmpTemplate.RTL = IIf(flagRTL, 1, 0) ' M000
            pgeLeft.AddText(CType(tmpTemplate, TextProperty))
        Next

        InitEffects()
        Me.IsSaved = False
    End Sub



End Class
