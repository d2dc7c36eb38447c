' Shows the image files of one folder as a grid of square Img tiles inside the scrolling panel
' pnlMain, working from low-resolution copies kept in a LOWRES subfolder. AddFromFiles records the
' source folder in pathFiles, lets MakeLOWRES build or locate the LOWRES tree, and hands the
' sorted file list to LoadImages, which creates tiles in list order, so a tile's position in
' buttons is also its grid slot and its index. A file whose base name contains "_(" is attached to
' the tile of the name before that marker instead of getting a tile of its own. Tile mouse events
' drive selection and raise RefreshTemplates, while SelectInUse and the "only unused" checkbox
' mark, hide and re-flow tiles against a list kept in _allImages. Option Compare Text makes the =
' comparisons here case-insensitive.
Option Compare Text

Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class ImageLstImages
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Defaults are one row, 100 columns and file names shown with their extension; LoadImages
    ''' replaces the column count when it is given a fixed tile height.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_rows = 1
        m_columns = 100
        m_showExtension = True
    End Sub

#End Region

    Private m_showExtension As Boolean
    Private m_columns As Integer
    Private m_rows As Integer
    ''' <summary>
    ''' When set, the hovered tile's file name is written to the strip's second item (index 1), so
    ''' the strip needs at least two items; left as Nothing, hovering does nothing.
    ''' </summary>
    Private m_progress As StatusStrip = Nothing 'Progress bar
    Private m_buttonColor As Color = Color.Silver

    ''' <summary>
    ''' Carries the number of selected vertical and horizontal tiles after a click; UnselectAll
    ''' raises it with -1, -1 instead of 0, 0.
    ''' </summary>
    Public Event RefreshTemplates(ByVal vertSelectImage As Integer, ByVal horizSelectImage As Integer)
    Event NextDir()
    Event PrevDir()
    Public Event RefreshPage()

    ''' <summary>
    ''' Holds the Img tiles in the order they were created. Because that order is also their grid
    ''' slot and the index given to each tile, SelectRangeImages can treat a tile's ImgIndex as a
    ''' position in this list.
    ''' </summary>
    Protected buttons As New ArrayList

    Public category As String = ""
    ''' <summary>
    ''' Source folder ending in a backslash, set by AddFromFiles. RefreshPhotos scans it, and
    ''' LoadImages uses it to tell whether a low-res copy still has a source file.
    ''' </summary>
    Private pathFiles As String = ""
    ''' <summary>
    ''' Last list given to SelectInUse, kept so that toggling the checkbox can re-flow the grid
    ''' against the same list.
    ''' </summary>
    Private _allImages As ArrayList

    ''' <summary>
    ''' When True, a plain click with neither Ctrl nor Shift held unselects every other tile; when
    ''' False, clicks never clear other tiles.
    ''' </summary>
    Property Ctrl As Boolean = True


    Public Function GetCount() As Integer
        Return buttons.Count
    End Function

    Public Property ButtonColor() As Color
        Get
            Return m_buttonColor
        End Get
        Set(ByVal Value As Color)
            m_buttonColor = Value
        End Set
    End Property

    Public Property ShowExtension() As Boolean
        Get
            Return m_showExtension
        End Get
        Set(ByVal Value As Boolean)
            m_showExtension = Value
        End Set
    End Property

    Public Property Columns() As Integer
        Get
            Return m_columns
        End Get
        Set(ByVal Value As Integer)
            m_columns = Value
        End Set
    End Property

    Public Property Rows() As Integer
        Get
            Return m_rows
        End Get
        Set(ByVal Value As Integer)
            m_rows = Value
        End Set
    End Property

    Public WriteOnly Property Progress() As StatusStrip
        Set(ByVal Value As StatusStrip)
            m_progress = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles a tile's mouse-up. It extends the selection first when Shift is held, clears the
    ''' other tiles as the Ctrl rule requires, and then counts the selection over all tiles, so the
    ''' counts show the final state. Any exception is swallowed, and RefreshTemplates is then not
    ''' raised.
    ''' </summary>
    Private Sub ImgMouseUp(ImgIndex As Long, sender As Object, e As MouseEventArgs)
        Try
            If buttons.Count = 0 Then Return

            ' выделение промежутка при Shift
            If ModifierKeys = Keys.Shift Then
                ' ModifierKeys is compared for equality, so Shift held together with another
                ' modifier does not select a range.
                SelectRangeImages(ImgIndex)
            End If

            Dim vertSelectImage As Integer = 0
            Dim horizSelectImage As Integer = 0

            For i As Integer = 0 To buttons.Count - 1
                If buttons(i).ImgIndex <> ImgIndex Then
                    ' With Ctrl and Shift both held, ModifierKeys equals neither Keys.Control nor
                    ' Keys.Shift, so such a click also clears the other tiles.
                    If Ctrl AndAlso ModifierKeys <> Keys.Control AndAlso ModifierKeys <> Keys.Shift Then
                        buttons(i).UnSelected()
                    End If
                End If

                If buttons(i).IsSelected Then
                    If buttons(i).IsVertical Then
                        vertSelectImage += 1
                    Else
                        horizSelectImage += 1
                    End If
                End If
            Next i


            RaiseEvent RefreshTemplates(vertSelectImage, horizSelectImage)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the selected tile nearest to curIndex, not counting curIndex itself. The strict &lt;
    ''' keeps the lower index on a tie. It then selects every tile strictly between that tile and
    ''' curIndex. Example: tiles 2 and 9 are selected and 6 is shift-clicked; the distances are 4
    ''' and 3, so 9 is chosen and tiles 7 and 8 get selected. A neighbour at curIndex±1 selects
    ''' nothing, and when nothing else is selected nothing changes.
    ''' </summary>
    Private Sub SelectRangeImages(curIndex As Integer)
        If buttons IsNot Nothing AndAlso buttons.Count > 0 Then
            Dim prevIndexSelected As Integer = -1
            ' находим предыдущий индекс
            For i As Integer = 0 To buttons.Count - 1
                If buttons(i).IsSelected Then
                    Try
                        ' предыдущий индекс это ближайший индекс к текущему
                        If i <> curIndex Then
                            If prevIndexSelected = -1 OrElse
                                    Math.Abs(i - curIndex) < Math.Abs(prevIndexSelected - curIndex) Then

                                prevIndexSelected = i
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next

            ' выделяем близлежащие
            If prevIndexSelected <> -1 Then
                If prevIndexSelected < curIndex - 1 Then
                    For i As Integer = prevIndexSelected + 1 To curIndex - 1
                        buttons(i).Selected()
                    Next
                ElseIf prevIndexSelected > curIndex + 1 Then
                    For i As Integer = curIndex + 1 To prevIndexSelected - 1
                        buttons(i).Selected()
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub ImgMouseMove(fName As String)
        If m_progress IsNot Nothing Then m_progress.Items(1).Text = Path.GetFileName(fName)
    End Sub

    ''' <summary>
    ''' Ties one tile's events to this control: hover updates the status strip, mouse-up updates the
    ''' selection, and a tile's UnSelectAll request clears every tile.
    ''' </summary>
    Private Sub AddHandlers(but As Img)
        AddHandler but.ImgMouseMove, AddressOf ImgMouseMove
        AddHandler but.ImgMouseUp, AddressOf ImgMouseUp
        AddHandler but.UnSelectAll, AddressOf UnselectAll
    End Sub

    ''' <summary>
    ''' Detaches the same three handlers AddHandlers attached, which a tile needs before it stops
    ''' calling back into this control.
    ''' </summary>
    Private Sub RemoveHandlers(but As Img)
        RemoveHandler but.ImgMouseMove, AddressOf ImgMouseMove
        RemoveHandler but.ImgMouseUp, AddressOf ImgMouseUp
        RemoveHandler but.UnSelectAll, AddressOf UnselectAll
    End Sub

    ''' <summary>
    ''' Adds a single file without reloading. It first builds a table from each existing tile's base
    ''' name (without extension) to its index; on a duplicate name the first tile wins. If the new
    ''' name has a "_(" marker and the part before the last marker names an existing tile, the file
    ''' is attached to that tile. Otherwise it gets a new tile in the next grid slot. Example:
    ''' "beach_(2).jpg" joins the tile of "beach.jpg". The control must sit on a form, because
    ''' FindForm is used for the cursor.
    ''' </summary>
    Public Sub Add(fName As String)
        If Not File.Exists(fName) Then Return
        Me.FindForm.Cursor = Cursors.WaitCursor

        Dim but As Img = Nothing

        Dim listNames As New Hashtable
        Dim i As Integer

        '---------- старый код -- чтобы проверять дубликаты еще и так
        For i = 0 To buttons.Count - 1
            If Not listNames.Contains(Path.GetFileNameWithoutExtension(buttons(i).fName)) Then
                listNames.Add(Path.GetFileNameWithoutExtension(buttons(i).fName), i)
            End If
        Next
        '----------

        If Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(") = -1 OrElse
            Not listNames.Contains(Path.GetFileNameWithoutExtension(fName).Substring(0, Path.GetFileNameWithoutExtension(fName).LastIndexOf("_("))) Then

            ' порядок файла
            but = New Img(fName, m_showExtension, ButtonColor, buttons.Count, Me.Height - 22,
                       0, 0, True, True)

            but.Name = "Img" & buttons.Count
            but.Tag = Me.Tag
            ' Tiles are square, with a side 22 pixels shorter than the control's height, the same
            ' size LoadImages uses when no height is given.
            but.Height = Me.Height - 22
            but.Width = Me.Height - 22

            ' Slot n goes to column n Mod m_columns and row n \ m_columns, with a 4-pixel gap.
            ' Example: a 100-pixel-high control gives 78-pixel tiles; with 100 columns, slot 105
            ' lands in column 5, row 1, so Left = 4 + 5*82 = 414 and Top = 86. Adding
            ' AutoScrollPosition, which is zero or negative, turns these into on-screen positions
            ' when the panel is scrolled.
            but.Left = 4 + (buttons.Count Mod m_columns) * (but.Width + 4) + pnlMain.AutoScrollPosition.X
            but.Top = 4 + (buttons.Count \ m_columns) * (but.Height + 4) + pnlMain.AutoScrollPosition.Y
            but.Visible = True
            AddHandlers(but)
            buttons.Add(but)
            pnlMain.Controls.Add(but)

        Else
            Dim binToUpdate = buttons(listNames.Item(Path.GetFileNameWithoutExtension(fName).Substring(0, Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(")))) 'find bin that has this edited image in it

            binToUpdate.AddImage(fName) 'Add image to the bin as the first file image in the psd file

        End If

        listNames = Nothing
        Me.FindForm.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Makes sure a LOWRES tree exists for srcPath. Because srcPath is ByRef, the caller's variable
    ''' ends with a backslash afterwards and usually points into LOWRES. First case:
    ''' srcPath\LOWRES\LOWRESRESIZE\ exists, so srcPath moves into LOWRES and both marker files are
    ''' re-created, ignoring errors. Second case: srcPath already holds LOWRESRESIZE\ with its
    ''' marker, so it is used unchanged. Otherwise the tree is built by MakeLowResDir and srcPath
    ''' then points to the new LOWRES folder. It returns False only for a missing folder or a failed
    ''' build.
    ''' </summary>
    Public Function MakeLOWRES(ByRef srcPath As String, isAutoRotate As Boolean) As Boolean
        Dim fs As System.IO.FileStream

        If Not Directory.Exists(srcPath) Then
            Return False
        End If

        If Not srcPath.EndsWith("\") Then
            srcPath = srcPath & "\"
        End If

        If Directory.Exists(srcPath & "LOWRES\LOWRESRESIZE\") Then
            srcPath = srcPath & "LOWRES\"
            Try
                fs = File.Create(srcPath & "Don't mess with LOWRES files!!!.txt")
                fs.Close()
            Catch ex As Exception
            End Try
            Try
                fs = File.Create(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt")
                fs.Close()
            Catch ex As Exception
            End Try
            Return True
        ElseIf File.Exists(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt") Then
            Return True
        Else
            ' A marker file directly in srcPath means srcPath is itself a LOWRES folder that lacks
            ' LOWRESRESIZE, so the path is stepped up to its parent before building. Replace acts
            ' on every "\LOWRES\" in the path.
            If File.Exists(srcPath & "Don't mess with LOWRES files!!!.txt") Then
                srcPath = srcPath.Replace("\LOWRES\", "\")
            End If
            If Not MakeLowResDir(srcPath, False, 1600, 800, isAutoRotate, True) Then Return False
            srcPath = srcPath & "LOWRES\"
            ' These two creates are outside any Try, so a failure here reaches the caller.
            ' File.Create followed by Close leaves an empty marker file.
            fs = File.Create(srcPath & "Don't mess with LOWRES files!!!.txt")
            fs.Close()

            fs = File.Create(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt")
            fs.Close()

            ' flagRotationWindow is read from outside this class; when it is set, the modal
            ' RotateDlg is shown on the new LOWRES folder before returning.
            If flagRotationWindow Then
                Dim myDlg As New RotateDlg(srcPath)
                myDlg.ShowDialog(Me)
                myDlg.Dispose()
                myDlg = Nothing

            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Brings the grid up to date with the source folder without a full reload. Each source image
    ''' with no copy in LOWRES gets a low-res file from MakeLowResFile and a tile through Add. An
    ''' empty source folder exits before any dialog or cursor change. Cancelling the progress dialog
    ''' only stops the label updates; every file is still processed.
    ''' </summary>
    Public Sub RefreshPhotos()
        Dim fileList As New FileListBox
        fileList.Pattern = "*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"

        Dim srcPath As String

        fileList.Path = pathFiles

        If fileList.Items.Count = 0 Then Exit Sub

        srcPath = pathFiles & "LOWRES" & "\"

        Dim dlg As ProgressDialog = New ProgressDialog(Me.FindForm) ' Disable warnings - that's ok

        Me.FindForm.Cursor = Cursors.WaitCursor

        dlg.InitProgress(fileList.Items.Count, TRE("Processing File") & ": ")

        ' Scrolling back to the origin makes the AutoScrollPosition offset that Add applies zero,
        ' so new tiles are placed in unscrolled coordinates.
        pnlMain.AutoScrollPosition = New Point(0, 0)
        For i = 0 To fileList.Items.Count - 1

            If Not File.Exists(srcPath & fileList.Items(i)) Then
                MakeLowResFile(pathFiles & fileList.Items(i), False, 1600, 800, flagAutoRotation)

                Add(srcPath & fileList.Items(i))
            End If
            dlg.DoProgress()
            If Not dlg.IsExit Then dlg.UpdateProgress(pathFiles & fileList.Items(i))
        Next

        dlg.Dispose()
        dlg = Nothing

        ' remove editor images from hi-res folder
        fileList.Pattern = "*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"
        fileList.Path = srcPath

        ' This pass visits each file in the LOWRES folder whose name is missing from the source
        ' folder. Any exception ends the pass without a message.
        Try
            For i = 0 To fileList.Items.Count - 1
                If Not File.Exists(pathFiles & fileList.Items(i)) Then
                    If Not File.Exists(srcPath & fileList.Items(i)) Then File.Delete(srcPath & fileList.Items(i))
                    If Not File.Exists(srcPath & "LOWRESRESIZE\" & fileList.Items(i)) Then File.Delete(srcPath & "LOWRESRESIZE\" & fileList.Items(i))
                End If
            Next
        Catch ex As Exception
        End Try

        fileList.Dispose()
        fileList = Nothing

        ' The markers are re-created after the refresh, and errors are ignored, so a missing
        ' LOWRESRESIZE folder does not stop the method.
        Try
            Dim fs2 As System.IO.FileStream
            fs2 = System.IO.File.Create(srcPath & "Don't mess with LOWRES files!!!.txt")
            fs2.Close()
        Catch ex As Exception
        End Try


        Try
            Dim fs3 As System.IO.FileStream
            fs3 = System.IO.File.Create(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt")
            fs3.Close()
        Catch ex As Exception
        End Try

        Me.FindForm.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Loads a folder into the grid. pathFiles gets the source path before MakeLOWRES, and because
    ''' path is passed ByRef it usually comes back pointing at the LOWRES folder. The files are
    ''' therefore listed from the low-res copies, while pathFiles still names the originals. ht = -1
    ''' means the tile size comes from the control's height.
    ''' </summary>
    Public Sub AddFromFiles(path As String, isAutoRotate As Boolean, ht As Integer)

        If path.Length = 0 Then Exit Sub
        If Not path.EndsWith("\") Then
            path = path & "\"
        End If
        pathFiles = path

        Dim op As Boolean = MakeLOWRES(path, isAutoRotate) ' Disable warnings - that's ok
        If op = False Then Exit Sub

        Dim allfiles As New ArrayList

        allfiles.AddRange(Directory.GetFiles(path, "*.jpg", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.jpeg", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.bmp", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.gif", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.tif", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.tiff", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.png", SearchOption.TopDirectoryOnly))
        allfiles.AddRange(Directory.GetFiles(path, "*.pfx", SearchOption.TopDirectoryOnly))

        ' Sorting the full paths fixes the grid order and decides which file of a "_(" group is
        ' met first in LoadImages.
        allfiles.Sort()
        LoadImages(path, ht, allfiles)
    End Sub

    ''' <summary>
    ''' Creates one tile per file in list order. folderPath is where the files are read from, and
    ''' pathFiles is checked for each one's source. A fixed ht recomputes Columns as panel width \
    ''' ht, ignoring the gaps (an 820-pixel panel and ht 100 give 8 columns), and gives every file
    ''' its own tile. Without a fixed height, a name without "_(" always gets its own tile. A name
    ''' with it joins the tile already registered under its prefix, or else creates one and
    ''' registers that prefix.
    ''' </summary>
    Private Sub LoadImages(folderPath As String, ht As Integer, fileList As ArrayList)
        Dim fixHt As Boolean = (ht <> -1)
        If ht = -1 Then ht = Me.Height - 22

        Dim i As Long
        Dim currentX, currentY As Long
        Dim totalCount As Long
        Dim x As Long
        Dim y As Long
        Dim but As Img
        Dim fName As String
        Dim namesList As New Hashtable

        totalCount = fileList.Count
        If totalCount = 0 Then
            Exit Sub
        End If

        If Me.FindForm IsNot Nothing Then Me.FindForm.Cursor = Cursors.AppStarting

        Dim dlg As ProgressDialog = New ProgressDialog(Me.FindForm) ' Disable warnings - that's ok

        dlg.InitProgress(totalCount, TRE("Loading a file") & ": ")

        pnlMain.AutoScrollPosition = New Point(0, 0)

        currentX = 0
        currentY = 0

        If fixHt Then Columns = CInt(pnlMain.Width \ ht)

        For i = 0 To totalCount - 1

            fName = Path.GetFileName(fileList(CInt(i)))
            If Not dlg.IsExit Then
                dlg.DoProgress()
                dlg.UpdateProgress(folderPath & fName)
            End If

            ' A low-res file with no same-named source file is deleted instead of shown; this
            ' check still runs after the dialog is cancelled. When folderPath equals pathFiles the
            ' check always passes.
            If File.Exists(pathFiles & fName) Then

                If Not dlg.IsExit Then


                    If fixHt OrElse
                        Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(") = -1 OrElse
                        Not namesList.Contains(Path.GetFileNameWithoutExtension(fName).Substring(0, Path.GetFileNameWithoutExtension(fName).LastIndexOf("_("))) Then

                        If Not fixHt Then
                            If Not namesList.Contains(Path.GetFileNameWithoutExtension(fName)) Then

                                If Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(") = -1 Then
                                    namesList.Add(Path.GetFileNameWithoutExtension(fName), buttons.Count)
                                Else
                                    namesList.Add(Path.GetFileNameWithoutExtension(fName).Substring(0, Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(")), buttons.Count)
                                End If
                            End If
                        End If

                        but = New Img(folderPath & fName, m_showExtension, ButtonColor, buttons.Count,
                           ht, 0, 0, True, True)
                        but.Visible = False
                        but.Name = "Img" & buttons.Count
                        but.Tag = Me.Tag
                        but.Height = ht
                        but.Width = ht

                        x = 4 + currentX * (but.Width + 4) + pnlMain.AutoScrollPosition.X
                        y = 4 + currentY * (but.Height + 4) + pnlMain.AutoScrollPosition.Y
                        but.Left = x
                        but.Top = y
                        but.Visible = True
                        AddHandlers(but)
                        buttons.Add(but)
                        pnlMain.Controls.Add(but)

                        ' Moves to the next slot, wrapping to a new row after m_columns tiles.
                        currentX = (currentX + 1) Mod m_columns ' columns changes
                        If currentX = 0 Then
                            currentY += 1
                        End If

                        ' This also wraps once a tile's Left reaches 31767. Example: a 400-pixel
                        ' control gives 378-pixel tiles and a step of 382, so column 84 would sit
                        ' at 4 + 84*382 = 32092 and the next tile starts a new row. With 78-pixel
                        ' tiles and 100 columns, x peaks at 8122 and this never triggers.
                        If x >= 31767 Then ' x is 16 bit integer - eg. above 32768 then panel.width crashes (x is overload)
                            currentX = 0
                            currentY += 1
                        End If

                    Else
                        Dim binToUpdate = buttons(namesList.Item(Path.GetFileNameWithoutExtension(fName).Substring(0, Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(")))) 'find bin that has this edited image in it

                        binToUpdate.AddImage(folderPath & fName) 'Add image to the bin as the first file image in the psd file
                    End If
                End If
            Else
                File.Delete(folderPath & fName)
            End If
            ' Pumps messages after each file so the window and the progress dialog's cancel stay
            ' responsive during long loads.
            Application.DoEvents()
        Next

        pnlMain.AutoScrollPosition = New Point(0, 0)

        dlg.Dispose() : dlg = Nothing

        If Me.FindForm IsNot Nothing Then Me.FindForm.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Attaches a newly edited file to the first tile, in list order, that is in the same directory
    ''' and whose base name followed by "_(" occurs anywhere in the new file's base name. Example:
    ''' "beach_(4).jpg" joins the tile of "beach.jpg". If no tile matches, nothing happens, and
    ''' errors are swallowed.
    ''' </summary>
    Public Sub AddEditedImage(filePath As String)
        Try
            If buttons IsNot Nothing AndAlso buttons.Count > 0 Then
                For Each but As Img In buttons
                    If Path.GetDirectoryName(but.FName) = Path.GetDirectoryName(filePath) AndAlso Path.GetFileNameWithoutExtension(filePath).Contains(Path.GetFileNameWithoutExtension(but.FName) & "_(") Then
                        but.AddImage(filePath)
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the panel to the left edge and widens it by the width of btnNextDir.
    ''' </summary>
    Public Sub NotTools()
        pnlMain.Left = 2
        pnlMain.Width = pnlMain.Width + btnNextDir.Width

    End Sub

    ''' <summary>
    ''' Widens the panel by the width of the rotate-right button plus 2 pixels.
    ''' </summary>
    Public Sub NotRotate()
        pnlMain.Width = pnlMain.Width + btnRotateRight.Width + 2
    End Sub

    ''' <summary>
    ''' Compares paths with any "_(" suffix removed on both sides, so an edited variant counts as
    ''' its original. Example: "C:\a\beach_(3).jpg" becomes "c:\a\beach.jpg". A marker at position 0
    ''' is left in place because of the &gt; 0 test. The match is on the full path in lower case.
    ''' </summary>
    Private Function CheckIndex(fName As String, s As ArrayList) As Boolean
        If Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(") > 0 Then
            fName = Path.GetDirectoryName(fName) & "\" & Path.GetFileNameWithoutExtension(fName).Remove(Path.GetFileNameWithoutExtension(fName).LastIndexOf("_(")) & Path.GetExtension(fName)
        End If

        fName = fName.ToLower
        For i As Integer = 0 To s.Count - 1
            Dim ss As String = s(i).ToString.ToLower
            If Path.GetFileNameWithoutExtension(ss).LastIndexOf("_(") > 0 Then
                ss = Path.GetDirectoryName(ss) & "\" & Path.GetFileNameWithoutExtension(ss).Remove(Path.GetFileNameWithoutExtension(ss).LastIndexOf("_(")) & Path.GetExtension(ss)
            End If
            If ss = fName Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Records s and marks which tiles are in use. If "show only unused" is checked, the work goes
    ''' to ReloadByInUse, which also hides the in-use tiles. Otherwise each tile's main file (index
    ''' 0) is matched through CheckIndex, ignoring case and the "_(" suffix. Its attached files at
    ''' indices 1 through GetImageCount must appear in s exactly, since ArrayList.Contains compares
    ''' with Equals.
    ''' </summary>
    Public Sub SelectInUse(s As ArrayList)
        If buttons.Count = 0 Then Return

        _allImages = s
        Me.Cursor = Cursors.AppStarting

        If chbShowOnlyUnused.Checked Then
            ReloadByInUse(_allImages, Not chbShowOnlyUnused.Checked)
        Else
            Dim but As Img
            Dim fName As String
            For i As Integer = 0 To buttons.Count - 1
                but = CType(buttons(i), Img)
                fName = but.GetImageFileName(0)
                If CheckIndex(fName, s) Then
                    but.InUse(0) = True
                Else
                    but.InUse(0) = False
                End If

                For j As Integer = 1 To but.GetImageCount
                    fName = but.GetImageFileName(j)
                    If s.Contains(fName) Then
                        but.InUse(j) = True
                    Else
                        but.InUse(j) = False
                    End If
                Next
                'for editimages
                but.CheckOriginal()
            Next
        End If

        Me.Cursor = Cursors.Arrow
    End Sub


    ''' <summary>
    ''' Re-flows every tile and refreshes its in-use marks. In-use tiles are visible only when
    ''' isForceVisible is True; the others are always shown. Only visible tiles advance the slot, so
    ''' a hidden tile sits where the next visible one goes and leaves no gap. Tile size comes from
    ''' the control's height again, not from a fixed height given to LoadImages. s must not be
    ''' Nothing, because CheckIndex reads s.Count.
    ''' </summary>
    Private Sub ReloadByInUse(s As ArrayList, isForceVisible As Boolean)
        If buttons Is Nothing OrElse buttons.Count = 0 Then Return

        Dim but As Img

        Dim ht As Integer = Me.Height - 22

        pnlMain.AutoScrollPosition = New Point(0, 0)

        Dim fName As String

        Dim currentX As Long = 0
        Dim currentY As Long = 0

        Dim x As Long
        Dim y As Long

        For i As Integer = 0 To buttons.Count - 1
            but = CType(buttons(i), Img)
            fName = but.GetImageFileName(0)
            If CheckIndex(fName, s) Then
                but.InUse(0) = True
                but.Visible = isForceVisible
            Else
                but.InUse(0) = False
                but.Visible = True
            End If

            but.Height = ht
            but.Width = ht

            x = 4 + currentX * (but.Width + 4) + pnlMain.AutoScrollPosition.X
            y = 4 + currentY * (but.Height + 4) + pnlMain.AutoScrollPosition.Y
            but.Left = x
            but.Top = y

            For j As Integer = 1 To but.GetImageCount
                fName = but.GetImageFileName(j)
                If s.Contains(fName) Then
                    but.InUse(j) = True
                Else
                    but.InUse(j) = False
                End If
            Next

            If but.Visible Then
                currentX = (currentX + 1) Mod m_columns
                If currentX = 0 Then currentY += 1

                If x >= 31767 Then ' x is 16 bit integer - eg. above 32768 then panel.width crashes (x is overflow)
                    currentX = 0
                    currentY += 1
                End If
            End If

            but.CheckOriginal()

        Next
    End Sub

    ''' <summary>
    ''' Clears the in-use mark at every index from 0 through GetImageCount on every tile; the
    ''' selection is left as it is.
    ''' </summary>
    Public Sub UnselectAllInUse()
        If buttons.Count = 0 Then Return

        Me.Cursor = Cursors.AppStarting

        Dim but As Img

        For i As Integer = 0 To buttons.Count - 1
            but = CType(buttons(i), Img)
            For j As Integer = 0 To but.GetImageCount
                but.InUse(j) = False
            Next
        Next

        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Unselects every tile and raises RefreshTemplates with -1, -1. It is also attached to each
    ''' tile's UnSelectAll event.
    ''' </summary>
    Public Sub UnselectAll()
        If buttons.Count = 0 Then Return
        Me.Cursor = Cursors.WaitCursor

        For i As Integer = 0 To buttons.Count - 1
            buttons(i).UnSelected()
        Next

        RaiseEvent RefreshTemplates(-1, -1)

        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Removes every child of pnlMain and empties buttons; pathFiles and _allImages stay as they
    ''' were.
    ''' </summary>
    Public Sub RemoveAll()
        If buttons.Count = 0 Then Return

        Me.Cursor = Cursors.AppStarting

        pnlMain.Controls.Clear()
        buttons.Clear()

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub btnNextDir_Click(sender As Object, e As EventArgs) Handles btnNextDir.Click
        RaiseEvent NextDir()
    End Sub

    Private Sub btnPrevDir_Click(sender As Object, e As EventArgs) Handles btnPrevDir.Click
        RaiseEvent PrevDir()
    End Sub

    ''' <summary>
    ''' Copies the chosen image into the source folder under the name FindNextFileName returns, then
    ''' lets RefreshPhotos make its low-res copy and tile. File.Copy does not overwrite, so an
    ''' existing target name raises an exception here.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        OFD.Filter = "All Images|*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"
        OFD.Title = TRE("Add image...")
        If OFD.ShowDialog(Me) = DialogResult.OK Then

            Application.DoEvents()
            Me.FindForm.Cursor = Cursors.WaitCursor
            File.Copy(OFD.FileName, FindNextFileName(pathFiles & Path.GetFileName(OFD.FileName), True))
            RefreshPhotos()
            Me.FindForm.Cursor = Cursors.Arrow

        End If
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshPhotos()
    End Sub

    ''' <summary>
    ''' Counts the selected tiles; the rotate buttons use it to size their progress dialogs.
    ''' </summary>
    Private Function GetSelectedCount() As Integer
        Dim i As Integer
        Dim selectCount As Integer = 0

        For i = 0 To buttons.Count - 1
            If buttons(i).IsSelected Then selectCount = selectCount + 1
        Next

        Return selectCount
    End Function

    ''' <summary>
    ''' Replaces both caller lists with new ones holding the main file (index 0) of each selected
    ''' tile, split by IsVertical and kept in grid order.
    ''' </summary>
    Public Sub GetSelectedFiles(ByRef vert As List(Of String), ByRef horiz As List(Of String), albumDir As Integer)
        Dim i As Integer

        vert = New List(Of String)
        horiz = New List(Of String)

        For i = 0 To buttons.Count - 1
            If buttons(i).IsSelected Then
                If buttons(i).IsVertical Then
                    vert.Add(buttons(i).GetImageFileName(0))
                Else
                    horiz.Add(buttons(i).GetImageFileName(0))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rotates each selected tile's image 90 degrees clockwise, one by one. The dialog shows the
    ''' count of selected tiles processed so far, and DoEvents lets a cancel stop the loop.
    ''' RefreshPage is raised even after a cancel.
    ''' </summary>
    Private Sub btnRotateRight_Click(sender As Object, e As EventArgs) Handles btnRotateRight.Click
        If buttons.Count = 0 Then Return

        Dim i As Integer
        Dim c As Integer
        Dim dlg As ProgressDialog = New ProgressDialog(Me.FindForm) ' Disable warnings - that's ok
        c = 1
        dlg.InitProgress(GetSelectedCount(), TRE("Processing File") & ": ")

        For i = 0 To buttons.Count - 1
            Application.DoEvents()
            If dlg.IsExit Then Exit For
            If buttons(i).IsSelected Then
                dlg.DoProgress()
                dlg.UpdateProgress(CStr(c))
                buttons(i).RotateImage(Imaging.EncoderValue.TransformRotate90)
                c += 1
            End If
        Next

        dlg.Dispose() : dlg = Nothing
        RaiseEvent RefreshPage()
    End Sub

    ''' <summary>
    ''' Same loop as the rotate-right handler, but with a 270-degree rotation.
    ''' </summary>
    Private Sub btnRotateLeft_Click(sender As Object, e As EventArgs) Handles btnRotateLeft.Click
        If buttons.Count = 0 Then Return

        Dim i As Integer
        Dim c As Integer
        Dim dlg As ProgressDialog = New ProgressDialog(Me.FindForm) ' Disable warnings - that's ok
        c = 1
        dlg.InitProgress(GetSelectedCount(), TRE("Processing File") & ": ")

        For i = 0 To buttons.Count - 1

            Application.DoEvents()
            If dlg.IsExit Then Exit For
            If buttons(i).IsSelected Then
                dlg.DoProgress()
                dlg.UpdateProgress(CStr(c))
                buttons(i).RotateImage(Imaging.EncoderValue.TransformRotate270)
                c += 1
            End If
        Next

        dlg.Dispose() : dlg = Nothing
        RaiseEvent RefreshPage()
    End Sub

    ''' <summary>
    ''' Writes the new scroll value back as AutoScrollPosition, whose setter takes positive values.
    ''' The tile positions computed elsewhere add the negative AutoScrollPosition back.
    ''' </summary>
    Private Sub pnlMain_Scroll(sender As Object, e As ScrollEventArgs) Handles pnlMain.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            pnlMain.AutoScrollPosition = New Point(e.NewValue, pnlMain.VerticalScroll.Value)
        Else
            pnlMain.AutoScrollPosition = New Point(pnlMain.HorizontalScroll.Value, e.NewValue)
        End If
    End Sub

    ''' <summary>
    ''' Saves the checkbox state with SaveSetting, then re-flows the grid: checked hides in-use
    ''' tiles. Before any SelectInUse call, _allImages is Nothing, ReloadByInUse throws, and the Try
    ''' swallows it.
    ''' </summary>
    Private Sub chbShowOnlyUnused_CheckedChanged(sender As Object, e As EventArgs) Handles chbShowOnlyUnused.CheckedChanged
        Try
            SaveSetting("CalvezaPro", "ImageLstImages", "IsShowOnlyUnused", chbShowOnlyUnused.Checked.ToString)
            ReloadByInUse(_allImages, Not chbShowOnlyUnused.Checked)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restores the saved state, defaulting to False. If the value differs, setting Checked raises
    ''' CheckedChanged, which saves the setting again and re-flows the grid.
    ''' </summary>
    Private Sub ImageLstImages_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            chbShowOnlyUnused.Checked = CBool(GetSetting("CalvezaPro", "ImageLstImages", "IsShowOnlyUnused", "False"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selects exactly the tiles whose main file (index 0) is in arr, found with IndexOf and
    ''' Equals, and unselects all the rest. No RefreshTemplates event is raised.
    ''' </summary>
    Public Sub SelectImages(arr As ArrayList)
        For i As Integer = 0 To Me.buttons.Count - 1
            If arr.IndexOf(buttons(i).GetImageFileName(0)) >= 0 Then
                buttons(i).Selected()
            Else
                buttons(i).UnSelected()
            End If
        Next
    End Sub
End Class
