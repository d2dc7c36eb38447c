' Keeps a horizontal strip of ImgBackUser tiles together with the buttons list behind them.
' LoadUserBackgrounds is the entry point for a user folder: it records the folder in pathSave,
' calls MakeLOWRES to prepare a LOWRES subfolder, and through the ByRef argument points the
' listing at that subfolder, then adds one tile per image found there. AddUserBackground copies a
' new file into pathSave under a three-digit name and calls RefreshPhotos, which builds the
' missing LOWRES copy and appends its tile through Add. LoadBackgrounds fills the strip from a
' plain folder of JPEG files without touching pathSave. Indexes given to GetBack and GetImage
' follow the order in which tiles were added.
Imports WelmeLix.ImageFunctions
Public Class ImageLstUserBack
    Inherits System.Windows.Forms.UserControl

    Public Function GetCount() As Integer
        Return buttons.Count
    End Function


    ''' <summary>
    ''' Returns the full path the tile was created from; an index outside 0 to GetCount() - 1 throws
    ''' from the ArrayList.
    ''' </summary>
    Public Function GetBack(index As Integer) As String
        Return buttons(index).fName
    End Function

    ''' <summary>
    ''' Returns the tile's cached bitmap, which stays Nothing until that tile has painted once.
    ''' </summary>
    Public Function GetImage(index As Integer) As Bitmap
        Return buttons(index).GetImage
    End Function
    ''' <summary>
    ''' Returns True once srcPath holds a LOWRES folder with a LOWRESRESIZE subfolder and marker
    ''' text files. Because srcPath is ByRef, a True result also leaves it pointing at that LOWRES
    ''' folder for the caller.
    ''' </summary>
    Public Function MakeLOWRES(ByRef srcPath As String, f1Name As String, Optional dst1Path As String = "") As Boolean

        If Not IO.Directory.Exists(srcPath) Then Return False


        ' All later paths are built by plain concatenation, so the trailing backslash is required.
        If Not srcPath.EndsWith("\") Then srcPath &= "\"


        ' The folders already exist, so only the two markers are rewritten; failures creating them
        ' are swallowed and the result is still True.
        If IO.Directory.Exists(srcPath & "LOWRES\LOWRESRESIZE\") Then
            srcPath &= "LOWRES\"
            Try
                Dim newFile As IO.FileStream
                newFile = IO.File.Create(srcPath & "Don't mess with LOWRES files!!!.txt")
                newFile.Close()
            Catch ex As Exception
            End Try
            Try
                Dim newFile As IO.FileStream
                newFile = IO.File.Create(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt")
                newFile.Close()
            Catch ex As Exception
            End Try
            Return True
        Else
            ' srcPath itself has a marked LOWRESRESIZE subfolder, so it already looks like a
            ' LOWRES folder and is refused instead of being nested further.
            If IO.File.Exists(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt") Then

                Return False

            Else
                ' A marker directly in srcPath means a LOWRES folder was passed; stripping
                ' "\LOWRES\" steps back to its parent, e.g. X\LOWRES\ becomes X\.
                If IO.File.Exists(srcPath & "Don't mess with LOWRES files!!!.txt") Then srcPath = srcPath.Replace("\LOWRES\", "\")


                If Not MakeLowResDir(srcPath, False, 1600, 800, flagAutoRotation, True) Then Return False
                srcPath &= "LOWRES\"
                Dim newFile As IO.FileStream
                ' Unlike the first branch, marker creation here is not wrapped, so an I/O error
                ' propagates to the caller.
                newFile = IO.File.Create(srcPath & "Don't mess with LOWRES files!!!.txt")
                newFile.Close()
                newFile = IO.File.Create(srcPath & "LOWRESRESIZE\Don't mess with LOWRES files!!!.txt")
                newFile.Close()
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Appends one tile for an existing file, sized by m_DblPage as last set in
    ''' LoadUserBackgrounds: 108 wide for double page, 54 otherwise, and 24 shorter than the strip.
    ''' </summary>
    Public Sub Add(fName As String)
        If Not IO.File.Exists(fName) Then Return

        Cursor = Cursors.WaitCursor
        Dim button As ImgBackUser
        If m_DblPage Then
            button = New ImgBackUser(fName, buttons.Count, Me.Height - 24, 108)
        Else
            button = New ImgBackUser(fName, buttons.Count, Me.Height - 24, 54)
        End If
        button.DblPage = m_DblPage
        button.Name = "Img" & buttons.Count
        button.Tag = Me.Tag
        button.Top = 4
        ' AutoScrollPosition.X is zero or negative when scrolled, so adding it converts the
        ' unscrolled slot to current client coordinates; e.g. the fourth 54-wide tile sits at 6 +
        ' 3 × 56 = 174 before scrolling.
        button.Left = 6 + buttons.Count * (button.Width + 2) + AutoScrollPosition.X
        button.Visible = True
        buttons.Add(button)
        Controls.Add(button)
        Cursor = Cursors.Arrow
    End Sub


    ''' <summary>
    ''' Needs pathSave from LoadUserBackgrounds. The "???" pattern lists only three-character names,
    ''' like the copies AddUserBackground makes, and a file counts as new only while its LOWRES
    ''' counterpart is missing.
    ''' </summary>
    Public Sub RefreshPhotos()
        Dim i As Integer
        Dim FControl As New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        FControl.Pattern = "???.jpg;???.jpeg;???.bmp;???.tif;???.gif;???.png;???.pfx"
        FControl.Path = pathSave
        Dim lowResPa As String = pathSave & "LOWRES\"


        Cursor = Cursors.WaitCursor
        For i = 0 To FControl.Items.Count - 1
            If Not IO.File.Exists(lowResPa & FControl.Items(i)) Then
                ' The LOWRES copy is made first because Add ignores files that do not exist.
                MakeLowResFile(pathSave & FControl.Items(i), False, 1600, 800, flagAutoRotation)
                Add(lowResPa & FControl.Items(i))
            End If
        Next i
        FControl.Dispose()
        FControl = Nothing
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Appends after any tiles already present and changes neither pathSave nor m_DblPage, so later
    ''' Add and RefreshPhotos calls keep the values from LoadUserBackgrounds.
    ''' </summary>
    Public Sub LoadBackgrounds(ByVal path As String, ByVal dblPage As Boolean)
        Dim i, count As Integer
        Dim button As ImgBackUser
        Dim FControl As New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Dim s As String

        If Not path.EndsWith("\") Then path &= "\"
        FControl.Pattern = "*.jpg;*.jpeg"
        FControl.Path = path
        count = FControl.Items.Count
        If count = 0 Then FControl.Dispose() : Return

        Cursor = Cursors.AppStarting
        ' DoEvents lets the cursor change appear before the loop occupies the UI thread.
        Application.DoEvents()
        For i = 0 To count - 1
            s = FControl.Items(i)
            If dblPage Then
                button = New ImgBackUser(path & s, buttons.Count, Me.Height - 24, 108)
            Else
                button = New ImgBackUser(path & s, buttons.Count, Me.Height - 24, 54)
            End If
            button.DblPage = dblPage
            button.Top = 4
            ' Left and Name both use buttons.Count, so new thumbnails follow any already in the
            ' strip.
            button.Left = 6 + buttons.Count * (button.Width + 2) + AutoScrollPosition.X
            button.Name = "Img" & buttons.Count
            button.Tag = Me.Tag
            button.Visible = True
            buttons.Add(button)
            Controls.Add(button)
        Next i
        FControl.Dispose()
        FControl = Nothing
        AutoScrollPosition = New Point(0, 0)
        Application.DoEvents()
        Cursor = Cursors.Arrow

    End Sub
    ''' <summary>
    ''' Count drives both the next tile's position and its name.
    ''' </summary>
    Protected buttons As New System.Collections.ArrayList
    ''' <summary>
    ''' Holds the folder last passed to LoadUserBackgrounds, with a trailing backslash.
    ''' AddUserBackground copies into it, and RefreshPhotos scans it.
    ''' </summary>
    Private pathSave As String = ""

    Private m_DblPage As Boolean = False
    Public Sub LoadUserBackgrounds(ByVal path As String, ByVal dblPage As Boolean)
        Dim i, count As Long
        Dim button As ImgBackUser
        Dim FControl As New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Dim s As String

        If Not path.EndsWith("\") Then path &= "\"
        ' pathSave is recorded before any check, so it is set even when the method returns early.
        pathSave = path
        If Not IO.Directory.Exists(path) Then
            FControl.Dispose()
            Return
        End If
        ' path comes back with LOWRES\ appended, so the listing below reads the LOWRES copies and
        ' not the originals.
        If Not MakeLOWRES(path, "", "") Then FControl.Dispose() : Return
        FControl.Pattern = "*.jpg;*.jpeg;*.bmp;*.tif;*.gif;*.png;*.pfx"
        FControl.Path = path
        count = FControl.Items.Count
        If count = 0 Then FControl.Dispose() : Return


        Cursor = Cursors.AppStarting
        ' Resetting the scroll first makes AutoScrollPosition.X zero, so the Left values are
        ' absolute offsets.
        AutoScrollPosition = New Point(0, 0)
        Application.DoEvents()
        m_DblPage = dblPage
        For i = 0 To count - 1
            s = FControl.Items(i)
            If dblPage Then
                button = New ImgBackUser(path & s, buttons.Count, Me.Height - 24, 108)
            Else
                button = New ImgBackUser(path & s, buttons.Count, Me.Height - 24, 54)
            End If
            button.DblPage = dblPage
            button.Name = "Img" & buttons.Count
            button.Tag = Me.Tag
            button.Left = 6 + buttons.Count * (button.Width + 2) + AutoScrollPosition.X
            button.Top = 4
            button.Visible = True
            buttons.Add(button)
            Controls.Add(button)
        Next i
        FControl.Dispose()
        FControl = Nothing
        AutoScrollPosition = New Point(0, 0)
        Application.DoEvents()
        Cursor = Cursors.Arrow
    End Sub

    Public Sub AddUserBackground(fName As String)
        If Not IO.File.Exists(fName) Then Return

        ' With 5 thumbnails the copy is named "006" plus the source extension, or the next free
        ' number if that file exists. Past 999 the name has four digits and RefreshPhotos' "???" no longer
        ' matches it.
        Dim newFile As String = pathSave & Format(buttons.Count + 1, "000") & IO.Path.GetExtension(fName)
        ' n starts at the same number and only grows, so the loop stops at the first free name.
        Dim n As Integer = buttons.Count + 1
        Do While IO.File.Exists(newFile)
            n += 1
            newFile = pathSave & Format(n, "000") & IO.Path.GetExtension(fName)
        Loop
        Cursor = Cursors.WaitCursor
        If Not IO.Directory.Exists(pathSave) Then IO.Directory.CreateDirectory(pathSave)
        IO.File.Copy(fName, newFile, True)
        ' The new copy has no LOWRES file yet, so RefreshPhotos builds one and appends its tile.
        RefreshPhotos()
        Cursor = Cursors.Arrow
    End Sub

    Private Sub ImageLstUserBack_Scroll(sender As Object, e As ScrollEventArgs) Handles Me.Scroll
        ' Scrolling stays horizontal only, with the vertical offset pinned at zero.
        AutoScrollPosition = New Point(e.NewValue, 0)
    End Sub
End Class
