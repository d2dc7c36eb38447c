Option Compare Text
Imports System.IO

Public Class OpenWizard
    ''' <summary>
    ''' Sorts rows by one column. Column 0 is converted to Date and compared by time; any other
    ''' column is compared as text, ignoring case. Descending order only flips the sign of the
    ''' result.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer
        ''' <summary>
        ''' This is the sub-item index to compare. Index 0 holds the last-write time text that
        ''' AddToList writes.
        ''' </summary>
        Private col As Integer
        Private order As SortOrder
        Public Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub
        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            Me.order = order
        End Sub
        ''' <summary>
        ''' Both arguments must be ListViewItem instances. In column 0 the text goes through CType
        ''' to Date, so text that cannot be read as a date makes the conversion throw.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = -1
            If col = 0 Then
                returnVal = Date.Compare(CType(CType(x, ListViewItem).SubItems(col).Text, Date), CType(CType(y, ListViewItem).SubItems(col).Text, Date))
            Else
                returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text, True)
            End If

            ' For example, if x is earlier than y, Date.Compare gives -1. Descending turns that
            ' into 1, so later times come first.
            If order = SortOrder.Descending Then
                returnVal *= -1
            End If
            Return returnVal
        End Function
    End Class
    ''' <summary>
    ''' This holds the full album path. It is set just before DialogResult becomes OK, by a
    ''' double-click or by the browse dialog.
    ''' </summary>
    Public selectedName As String = ""
    ''' <summary>
    ''' Cancel and Browse set this flag. DirSearch checks it before each subdirectory, so closing
    ''' the form stops a running drive search.
    ''' </summary>
    Dim cancelFlag As Boolean = False
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        TranslateAllComponents(Me, Nothing)
        ' Making the label a child of the list view places it over the list while the list loads.
        ltvProjects.Controls.Add(lblLoading)
        ' Each column header text is passed through TRE after the other components.
        For n As Integer = 0 To ltvProjects.Columns.Count - 1
            ltvProjects.Columns(n).Text = TRE(ltvProjects.Columns(n).Text)
        Next
    End Sub
    ''' <summary>
    ''' Reads the recent-album file and lists each entry whose file still exists, deleting the other
    ''' rows. It then writes the pruned table back, so entries for missing albums leave the file.
    ''' </summary>
    Private Sub OpenWizard_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim lastSelectedDir As String
        ' DoEvents lets the form paint before the blocking file work starts.
        Application.DoEvents()
        Me.UseWaitCursor = True
        Dim dSet As DataSet = New DataSet()
        Try
            If System.IO.File.Exists(GetSaveAppDir() & "\RecentAlbums.dat") Then
                ' A file that is not valid XML is treated as the older plain-text format.
                ' LoadOldRecent rewrites it as XML, and then the read is tried once more.
                Try
                    dSet.ReadXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlReadMode.InferSchema)
                Catch eRead As Exception
                    LoadOldRecent()
                    Try
                        dSet.ReadXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlReadMode.InferSchema)
                    Catch eRead1 As Exception
                    End Try
                End Try
                ' Walking from the last row keeps lower indexes valid while rows are deleted. If
                ' the read left no "Recent" table, the outer Try swallows the failure and the list
                ' stays empty.
                For n As Integer = dSet.Tables("Recent").Rows.Count - 1 To 0 Step -1
                    lastSelectedDir = dSet.Tables("Recent").Rows(n).Item("FileName")
                    If File.Exists(lastSelectedDir) Then
                        ' AddToList skips any path that is already in the list.
                        AddToList(lastSelectedDir, dSet.Tables("Recent").Rows(n).Item("PageCount"), dSet.Tables("Recent").Rows(n).Item("Name"), dSet.Tables("Recent").Rows(n).Item("Location"), dSet.Tables("Recent").Rows(n).Item("CreateDate"), dSet.Tables("Recent").Rows(n).Item("Photographer"))
                    Else
                        dSet.Tables("Recent").Rows(n).Delete()
                    End If
                Next
                ' Sort runs with the current Sorting first. Assigning the column-0 descending
                ' comparer then re-sorts, so the list ends newest file first.
                ltvProjects.Sort()
                ltvProjects.ListViewItemSorter = _
         New OpenWizard.ListViewItemComparer(0, SortOrder.Descending)
                ' IgnoreSchema writes only the rows. Reads rebuild the columns with InferSchema.
                dSet.WriteXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
            End If

        Catch ex As Exception
        End Try


        ' This cleanup runs even when loading failed, so the label and the wait cursor are always
        ' cleared.
        dSet.Dispose()
        dSet = Nothing
        ltvProjects.Select()
        lblLoading.Visible = False
        Me.UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Returns False and adds nothing when an item's Tag already equals fName. Option Compare Text
    ''' makes that match ignore case. Otherwise it adds a row and returns True; btnBrowseAll uses
    ''' that result to decide whether to record the file.
    ''' </summary>
    Private Function AddToList(ByVal fName As String, ByVal PageCount As String, ByVal Name As String, ByVal Location As String, ByVal CreateDate As String, ByVal Photographer As String) As Boolean
        For n As Integer = 0 To ltvProjects.Items.Count - 1
            If ltvProjects.Items.Item(n).Tag = fName Then
                Return False
            End If
        Next
        Dim fit As DateTime
        ' The first column shows the file's last-write time, not the stored CreateDate. It is the
        ' text the comparer parses for column 0.
        fit = System.IO.File.GetLastWriteTime(fName)
        Dim var As ListViewItem = New ListViewItem(fit.ToShortDateString & " " & fit.ToString("HH:mm"))
        ' Sub-item order is fixed: 0 time, 1 base name, 2 page count, 3 name, 4 location, 5 create
        ' date, 6 photographer, 7 full path. The handlers read the path from index 7.
        var.SubItems.Add(Path.GetFileNameWithoutExtension(fName)) 'File Name

        var.SubItems.Add(PageCount)
        var.SubItems.Add(Name)
        var.SubItems.Add(Location)
        var.SubItems.Add(CreateDate)
        var.SubItems.Add(Photographer)
        var.SubItems.Add(fName)
        var.Tag = fName
        ltvProjects.Items.Add(var)
        Return True
    End Function
    ''' <summary>
    ''' Converts the older format, one path per line, into the XML table, with empty metadata
    ''' columns. It overwrites the same file.
    ''' </summary>
    Private Sub LoadOldRecent()
        Dim dSet1 As DataSet = New DataSet()
        Dim dRow As DataRow
        Dim myFile As StreamReader
        Dim myList As ArrayList = New ArrayList()
        Dim n As Integer
        dSet1.Tables.Add("Recent")
        dSet1.Tables("Recent").Columns.Add("FileName", GetType(String))
        dSet1.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        dSet1.Tables("Recent").Columns.Add("Location", GetType(String))
        dSet1.Tables("Recent").Columns.Add("Name", GetType(String))
        dSet1.Tables("Recent").Columns.Add("Photographer", GetType(String))
        dSet1.Tables("Recent").Columns.Add("PageCount", GetType(String))
        ' All lines are read and the reader is closed before the same path is overwritten at the
        ' end.
        myFile = File.OpenText(GetSaveAppDir() & "\RecentAlbums.dat")
        While myFile.Peek >= 0
            myList.Add(myFile.ReadLine())
        End While
        myFile.Close()
        For n = 0 To myList.Count - 1
            ' A line that occurs more than once is kept once, at its first occurrence.
            If myList.IndexOf(myList(n)) = n Then
                Try
                    dRow = dSet1.Tables("Recent").NewRow
                    dRow("FileName") = myList(n)
                    dRow("CreateDate") = ""
                    dRow("Location") = ""
                    dRow("Name") = ""
                    dRow("Photographer") = ""
                    dRow("PageCount") = ""
                    dSet1.Tables("Recent").Rows.Add(dRow)
                Catch ex As Exception
                End Try
            End If
        Next
        dSet1.WriteXml(GetSaveAppDir() & "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        dSet1.Dispose()
        dSet1 = Nothing
    End Sub
    Private Sub MIOpenContainingFolder_Click(sender As Object, e As EventArgs) Handles MIOpenContainingFolder.Click
        If ltvProjects.SelectedItems.Count = 0 Then Return
        Dim cpath = ltvProjects.SelectedItems(0).SubItems(7).Text
        ' This keeps the text up to and including the last backslash, so "C:\A\b.pan" becomes
        ' "C:\A\". On Windows the Replace leaves the separators as they are.
        cpath = cpath.Substring(0, cpath.LastIndexOf("\") + 1)
        Process.Start("Explorer", "/select," & cpath.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cancelFlag = True
        Me.Close()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ltvProjects.SelectedItems.Count = 0 Then Return
        ' The index is captured before removal, so the next item, which shifts into this slot, can
        ' be selected.
        Dim selected As Integer = ltvProjects.SelectedItems(0).Index
        Dim selectedFile As String = ltvProjects.Items.Item(selected).SubItems(7).Text

        If MsgBox(TRE("Do you want to delete the Album") & " '" & selectedFile & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Photo Room designer") = MsgBoxResult.No Then
            Return
        End If
        ' The file goes to the Recycle Bin, and a user cancel raises no error. The recent file is
        ' not edited here; the next Shown pass drops the row because the file no longer exists.
        My.Computer.FileSystem.DeleteFile(selectedFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)
        ltvProjects.Items.Item(selected).Remove()
        ' When the last item was removed, selected equals Count and nothing is selected.
        If selected < ltvProjects.Items.Count Then ltvProjects.Items.Item(selected).Selected = True
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        If MsgBox(TRE("Do you want to Reset the Recent Albums?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Photo Room designer") = MsgBoxResult.No Then Return
        ' The recent file is deleted from both the startup folder and GetSaveAppDir.
        TryDeleteFile(Application.StartupPath + "\RecentAlbums.dat")
        TryDeleteFile(GetSaveAppDir() + "\RecentAlbums.dat")
        ltvProjects.Items.Clear()
    End Sub

    Private Sub ltvProjects_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ltvProjects.DoubleClick
        If ltvProjects.SelectedItems.Count = 0 Then Return
        ' Setting DialogResult to OK closes the form when it is shown modally.
        selectedName = ltvProjects.SelectedItems(0).SubItems(7).Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The last folder used is stored with GetSetting/SaveSetting. It falls back to the Desktop
        ' when that folder is missing or empty.
        OpenFileDialog.InitialDirectory = GetSetting("CalvezaPro", "Config", "OpenWizardLastFolder", "")
        If System.IO.Directory.Exists(OpenFileDialog.InitialDirectory) = False Then
            OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If
        OpenFileDialog.Filter = "Photo Room designer files (*.pan)|*.pan"
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
        SaveSetting("CalvezaPro", "Config", "OpenWizardLastFolder", Path.GetDirectoryName(OpenFileDialog.FileName))
        selectedName = OpenFileDialog.FileName
        cancelFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    
    ''' <summary>
    ''' Searches every logical drive for *.pan files and adds each new one to the list. Each new
    ''' file is recorded with SaveRecent. The button stays disabled until the search ends, while
    ''' DirSearch pumps events.
    ''' </summary>
    Private Sub btnBrowseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseAll.Click

        Dim sRoot As String
        btnBrowseAll.Enabled = False
        Dim allFiles As ArrayList = New ArrayList()
        lblLoading.Text = TRE("Searching...")
        lblLoading.Visible = True
        Application.DoEvents()
        Dim allDrivesArray As String() = IO.Directory.GetLogicalDrives
        For Each sRoot In allDrivesArray
            DirSearch(sRoot, allFiles)
        Next
        Dim n As Integer
        For n = 0 To allFiles.Count - 1
            ' SaveRecent reads and rewrites the whole file once for each new album.
            If AddToList(allFiles(n), "", "", "", "", "") Then
                SaveRecent(allFiles(n))
            End If
        Next
        lblLoading.Visible = False
        btnBrowseAll.Enabled = True
    End Sub
    ''' <summary>
    ''' Searches depth-first: each subdirectory's *.pan files are collected, then the search goes
    ''' into that subdirectory. Files directly in sDir itself are not collected. An exception while
    ''' listing ends the search at this level, but paths already added to a are kept.
    ''' </summary>
    Private Sub DirSearch(ByVal sDir As String, ByRef a As ArrayList)
        Dim sFile As String
        Dim dirName As String
        Try
            For Each dirName In System.IO.Directory.GetDirectories(sDir)
                Dim files As String() = Nothing
                If cancelFlag Then Return
                ' Links (junctions, symlinks such as /proc/self/root) loop back into the tree.
                If (File.GetAttributes(dirName) And FileAttributes.ReparsePoint) <> 0 Then Continue For
                Application.DoEvents()
                Try
                    ' If GetFiles fails, files stays Nothing. That directory's own files are
                    ' skipped, but its subdirectories are still searched.
                    files = System.IO.Directory.GetFiles(dirName & "\", "*.pan")
                Catch ex As Exception
                End Try
                If files IsNot Nothing Then
                    For Each sFile In files
                        a.Add(sFile)
                    Next
                End If
                DirSearch(dirName, a)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates or adds fName. A row with the same FileName has its metadata blanked; otherwise a
    ''' new row is appended. The whole table is then written back.
    ''' </summary>
    Private Sub SaveRecent(ByVal fName As String)
        Dim dSet As DataSet = New DataSet
        Dim n As Integer
        Dim dRow As DataRow
        ' The table is defined up front so that a missing file still works. Both reads fail, the
        ' table stays empty, a row is added, and the file is created.
        dSet.Tables.Add("Recent")
        dSet.Tables("Recent").Columns.Add("FileName", GetType(String))
        dSet.Tables("Recent").Columns.Add("CreateDate", GetType(String))
        dSet.Tables("Recent").Columns.Add("Location", GetType(String))
        dSet.Tables("Recent").Columns.Add("Name", GetType(String))
        dSet.Tables("Recent").Columns.Add("Photographer", GetType(String))
        dSet.Tables("Recent").Columns.Add("PageCount", GetType(String))


        fName = fName.Trim
        Try
            Try
                dSet.ReadXml(GetSaveAppDir() + "\RecentAlbums.dat", XmlReadMode.InferSchema)
            Catch er As Exception
                If File.Exists(GetSaveAppDir() + "\RecentAlbums.dat") Then LoadOldRecent()
                Try
                    dSet.ReadXml(GetSaveAppDir() + "\RecentAlbums.dat", XmlReadMode.InferSchema)
                Catch er1 As Exception
                End Try
            End Try
            For n = 0 To dSet.Tables("Recent").Rows.Count - 1
                ' Under Option Compare Text this match ignores case.
                If dSet.Tables("Recent").Rows(n).Item("FileName") = fName Then
                    dSet.Tables("Recent").Rows(n).Item("CreateDate") = ""
                    dSet.Tables("Recent").Rows(n).Item("Location") = ""
                    dSet.Tables("Recent").Rows(n).Item("Name") = ""
                    dSet.Tables("Recent").Rows(n).Item("Photographer") = ""
                    dSet.Tables("Recent").Rows(n).Item("PageCount") = ""
                    Exit For
                End If
            Next
            ' n equals Rows.Count only when the loop ran to the end without Exit For. For example,
            ' 3 rows with no match leave n at 3, so a new row is added.
            If n = dSet.Tables("Recent").Rows.Count Then
                dRow = dSet.Tables("Recent").NewRow
                dRow("FileName") = fName
                dRow("CreateDate") = ""
                dRow("Location") = ""
                dRow("Name") = ""
                dRow("Photographer") = ""
                dRow("PageCount") = ""
                dSet.Tables("Recent").Rows.Add(dRow)
            End If

            dSet.WriteXml(GetSaveAppDir() + "\RecentAlbums.dat", XmlWriteMode.IgnoreSchema)
        Catch ex As Exception
        End Try

        dSet.Dispose()
        dSet = Nothing
    End Sub

    ''' <summary>
    ''' Each header click toggles Sorting, then installs a comparer for the clicked column in that
    ''' direction. Assigning the comparer re-sorts the list.
    ''' </summary>
    Private Sub ltvProjects_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ltvProjects.ColumnClick
        If ltvProjects.Sorting = SortOrder.Ascending Then
            ltvProjects.Sorting = SortOrder.Descending
        Else
            ltvProjects.Sorting = SortOrder.Ascending
        End If
        ltvProjects.Sort()
        ltvProjects.ListViewItemSorter = _
         New OpenWizard.ListViewItemComparer(e.Column, _
                                               ltvProjects.Sorting)

    End Sub
End Class
