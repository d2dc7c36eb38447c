' Manages decorative frames and overlay effects for an image. It fills list views from the image
' files in the frames and effects folders, keeps the chosen file in selectedFrame, and draws it
' onto a Graphics through ImageFunctions. A self-created frame is instead built from three colours
' and two line flags. SelectColor edits those values, SaveSettings writes them to
' SelfCreatedFrame\Settings.ini under FramesPath, and LoadSelfCreateSettings reads them back in
' the same order. Both draw methods return at once while isActive is False.
Imports System.IO

Partial Module ImageClasses
    Public Class FrameAdding
        Public isActive As Boolean
        Private FramesPath As String
        Private EffectsPath As String
        ''' <summary>
        ''' Kept as a single dialog across SelectColor calls and released only by Dispose.
        ''' </summary>
        Private myColorDialog As New ColorDialog
        Public selectedFrame As String
        Public selectedSize As Single = 0.0
        Public RotateAngle As Integer = 0
        ''' <summary>
        ''' Each array holds R, G, B as loaded from Settings.ini, or the dialog's custom colours
        ''' after SelectColor; Nothing means no values have been read or picked yet.
        ''' </summary>
        Public FrameCustomColors() As Integer = Nothing
        Public OuterCustomColors() As Integer = Nothing
        Public InnerCustomColors() As Integer = Nothing
        Public FrameColor As Color = Color.FromArgb(0, 0, 0)
        Public OuterColor As Color = Color.FromArgb(0, 0, 0)
        Public InnerColor As Color = Color.FromArgb(0, 0, 0)
        Public IsOuterLine As Boolean
        Public IsInnerLine As Boolean
        Public CurFrameIndex As Integer
        Public PrvFrameIndex As Integer
        Public CurEffectIndex As Integer
        Public PrvEffectIndex As Integer

        ''' <summary>
        ''' Set to the colour in place before the last accepted SelectColor, and to the loaded
        ''' colours by LoadSelfCreateSettings.
        ''' </summary>
        Public PrevFrameColor As Color = Color.FromArgb(0, 0, 0)
        Public PrevOuterColor As Color = Color.FromArgb(0, 0, 0)
        Public PrevInnerColor As Color = Color.FromArgb(0, 0, 0)

        Public Sub New(ByVal _FramesPath As String, ByVal _EffectsPath As String)
            FramesPath = _FramesPath
            EffectsPath = _EffectsPath
            isActive = True
        End Sub

        Public Sub Dispose()
            ' Clearing the field makes a second Dispose call a no-op.
            If Not myColorDialog Is Nothing Then
                myColorDialog.Dispose()
                myColorDialog = Nothing
            End If
        End Sub

        Public Sub DrawFrame(ByRef g As Graphics, ByVal BckgrndSize As Size, ByVal FrameSize As Integer, ByVal isSlfCreated As Boolean)
            If Not isActive Then Exit Sub
            Dim sourceImg As Bitmap = Nothing
            ' A self-created frame is built from the current colours and flags, so no file is
            ' needed; otherwise a missing selectedFrame file means nothing is drawn.
            If isSlfCreated Then
                sourceImg = ImageFunctions.CreateFrameBMP(FrameColor, OuterColor, InnerColor, IsOuterLine, IsInnerLine)
            Else
                If Not File.Exists(selectedFrame) Then Exit Sub
                ' Backslashes are turned into the platform separator so stored Windows-style paths
                ' still open elsewhere.
                sourceImg = New Bitmap(selectedFrame.Replace("\", IO.Path.DirectorySeparatorChar))
            End If
            ImageFunctions.DoDrawFrame(g, sourceImg, BckgrndSize, FrameSize)
            If sourceImg IsNot Nothing Then
                ' The bitmap is only needed for this one draw, so it is released straight after
                ' DoDrawFrame.
                sourceImg.Dispose()
                sourceImg = Nothing
            End If
            GC.Collect()
        End Sub

        Public Sub DrawEffect(ByRef g As Graphics, ByVal BckgrndSize As Size, ByVal FrameSize As Single)
            If Not isActive Then Exit Sub
            If Not File.Exists(selectedFrame) Then Exit Sub

            Dim myWidth As Integer
            Dim myHeight As Integer
            Dim myX As Integer
            Dim myY As Integer

            ' The effect is drawn larger than the background and centred, so its edges spill past
            ' it. For example, with a width of 1000 and FrameSize 0.2, myWidth is 1000 +
            ' 0.1×1000×1.0 = 1100 and myX is (1000−1100)/2 = −50, so 50 pixels hang over each
            ' side. At FrameSize 1.2 the size equals the background.
            myWidth = CInt(BckgrndSize.Width + 0.1 * BckgrndSize.Width * (1.2 - FrameSize))
            myHeight = CInt(BckgrndSize.Height + 0.1 * BckgrndSize.Height * (1.2 - FrameSize))

            ' For FrameSize above 1.2 the formula gives a smaller size, which is clamped back to
            ' the background size.
            If myWidth < BckgrndSize.Width Then myWidth = BckgrndSize.Width
            If myHeight < BckgrndSize.Height Then myHeight = BckgrndSize.Height

            myY = CInt((BckgrndSize.Height - myHeight) / 2)
            myX = CInt((BckgrndSize.Width - myWidth) / 2)

            Dim sourceImg As Bitmap = New Bitmap(selectedFrame.Replace("\", IO.Path.DirectorySeparatorChar))
            ImageFunctions.DoDrawEffect(g, sourceImg, myX, myY, myWidth, myHeight, RotateAngle)

            If sourceImg IsNot Nothing Then
                sourceImg.Dispose()
                sourceImg = Nothing
            End If
            GC.Collect()
        End Sub

#Region "SetActivate FrameAdding"
        Public Sub SetActive()
            isActive = True
        End Sub

        Public Sub SetNonactive(ByRef _cur As Cursor)
            ' The caller's cursor is reset through ByRef before the tool stops reacting.
            _cur = Cursors.Default
            isActive = False
        End Sub
#End Region

        Public Function LoadSizeCombo(ByRef _cmbFrameSize As ComboBox) As Single
            ' Index 2 is used when no saved value exists. Setting Text to that item's text selects
            ' the matching entry, so GetSelectedSize reads its index.
            Dim LastSelected As Integer = CInt(GetSetting("CalvezaPro", "Config", "LastFrameSize", 2))
            _cmbFrameSize.Text = _cmbFrameSize.Items.Item(LastSelected)

            Return GetSelectedSize(_cmbFrameSize)
        End Function

        Public Function GetSelectedSize(ByVal _cmbFrameSize As ComboBox) As Single
            ' Maps the combo index to a fraction, e.g. index 4 gives 0.3. Any other index, such as
            ' −1 when nothing is selected, leaves the previous selectedSize unchanged.
            Select Case _cmbFrameSize.SelectedIndex
                Case 0 : selectedSize = 0.05
                Case 1 : selectedSize = 0.1
                Case 2 : selectedSize = 0.15
                Case 3 : selectedSize = 0.2
                Case 4 : selectedSize = 0.3
                Case 5 : selectedSize = 0.4
                Case 6 : selectedSize = 0.6
                Case 7 : selectedSize = 0.8
                Case 8 : selectedSize = 1
                Case 9 : selectedSize = 1.2
            End Select

            Return selectedSize
        End Function

        Public Sub LoadFrames(ByRef _ImageListFrame As ImageList, ByRef _lvwFrameList As ListView)
            If Not Directory.Exists(FramesPath) Then Exit Sub
            LoadFrameList(_ImageListFrame, _lvwFrameList)
        End Sub

        Private Sub LoadFrameList(ByRef _ImageListFrame As ImageList, ByRef _lvwFrameList As ListView)
            Dim filesSet() As String
            ' The saved index may be out of range for the current folder; LoadList clamps it.
            Dim lastFrame As Integer = CInt(GetSetting("CalvezaPro", "Config", "LastFrame", 0))

            filesSet = Directory.GetFiles(FramesPath, "*.jpg")
            lastFrame = LoadList(_ImageListFrame, _lvwFrameList, filesSet, lastFrame)

            If _lvwFrameList.Items.Count > 0 Then
                ' The list shows the .jpg thumbnails, while the path kept is FramesPath plus the
                ' item's name with a .bmp extension, which DrawFrame later opens.
                selectedFrame = FramesPath & _lvwFrameList.Items(lastFrame).Text & ".bmp"
            End If
            ' Current and previous indices both start at the restored position.
            CurFrameIndex = lastFrame
            PrvFrameIndex = lastFrame
        End Sub

        Public Sub LoadEffects(ByRef _ImageListEffect As ImageList, ByRef _lvwEffectList As ListView)
            ' If either folder is missing, the user is told and the resized copies are regenerated
            ' before the list is loaded.
            If Not Directory.Exists(EffectsPath & "\ResizeEffects") Or
             Not Directory.Exists(EffectsPath & "\LOWRES") Then

                MsgBox(TRE("Initialize Effect Directory"))
                CreateResizeEffectDir()
            End If
            LoadEffectList(_ImageListEffect, _lvwEffectList)
        End Sub

        Private Sub LoadEffectList(ByRef _ImageListEffect As ImageList, ByRef _lvwEffectList As ListView)
            If Not Directory.Exists(EffectsPath & "ResizeEffects") Then Exit Sub
            Dim filesSet() As String
            Dim lastEffect As Integer = CInt(GetSetting("CalvezaPro", "Config", "LastEffect", 0))

            ' Thumbnails come from ResizeEffects, while selectedFrame points to the same name
            ' under LOWRES.
            filesSet = Directory.GetFiles(EffectsPath & "ResizeEffects\", "*.png")
            lastEffect = LoadList(_ImageListEffect, _lvwEffectList, filesSet, lastEffect)

            If _lvwEffectList.Items.Count > 0 Then
                selectedFrame = EffectsPath & "LOWRES\" & _lvwEffectList.Items(lastEffect).Text & ".png"
            End If
            CurEffectIndex = lastEffect
            PrvEffectIndex = lastEffect
        End Sub

        Private Function LoadList(ByRef _ImageList As ImageList, ByRef _lvwList As ListView, ByVal _FileList() As String, ByVal _index As Integer) As Integer
            Dim j As Integer
            ' Both controls are cleared first, so reloading replaces the list rather than adding
            ' duplicates.
            _ImageList.Images.Clear()
            _lvwList.Items.Clear()
            For j = 0 To _FileList.Length - 1
                _ImageList.Images.Add(New Bitmap(_FileList(j).Replace("\", IO.Path.DirectorySeparatorChar)))
                ' Passing j as the image index ties each list item to the thumbnail added at the
                ' same position.
                _lvwList.Items.Add(Path.GetFileNameWithoutExtension(_FileList(j)), j)
            Next

            If _lvwList.Items.Count > 0 Then
                ' Clamps a saved index past the end to the last item, e.g. 12 with 5 files becomes
                ' 4. The clamped value is returned so callers store a valid index.
                If _index >= _lvwList.Items.Count Then _index = _lvwList.Items.Count - 1
                _lvwList.Items(_index).Selected = True
                _lvwList.Items(_index).EnsureVisible()
            End If
            Return _index
        End Function

        Private Sub CreateResizeEffectDir()
            ImageFunctions.MakeLowResDir(EffectsPath, True, 900, 900, False, True)
            ' The resized copies are produced under LOWRES\LOWRESRESIZE and then moved to
            ' ResizeEffects, in place of an older one. That is the folder LoadEffectList reads.
            If Directory.Exists(EffectsPath & "\LOWRES\LOWRESRESIZE") Then
                ' Directory.Move fails when the target exists, so the old folder is removed first.
                If Directory.Exists(EffectsPath & "\ResizeEffects") Then Directory.Delete(EffectsPath & "\ResizeEffects", True)
                Directory.Move(EffectsPath & "\LOWRES\LOWRESRESIZE", EffectsPath & "\ResizeEffects")
            End If
        End Sub

        ''' <summary>
        ''' The arguments are ByRef so the caller can pass FrameColor, OuterColor or InnerColor with
        ''' their arrays and have them updated in place. On OK the old colour moves to _PrevColor
        ''' and all settings are saved at once. Cancel changes nothing and returns False.
        ''' </summary>
        Public Function SelectColor(ByRef _CustomColors() As Integer, ByRef _Color As Color, ByRef _PrevColor As Color) As Boolean
            If _CustomColors IsNot Nothing Then myColorDialog.CustomColors = _CustomColors
            myColorDialog.Color = _Color
            If myColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                _PrevColor = _Color
                _Color = myColorDialog.Color
                _CustomColors = myColorDialog.CustomColors

                SaveSettings()
                Return True
            End If
            Return False
        End Function

        Public Sub LoadSelfCreateSettings(ByRef _chbIfOuterLine As CheckBox, ByRef _chbIfInnerLine As CheckBox)
            Dim Filename As String
            Dim myStreamReader As StreamReader
            Dim i As Integer

            ' Reads the format SaveSettings writes: each value group follows a label line that is
            ' read and discarded. The read order must match the write order exactly.
            Filename = FramesPath & "SelfCreatedFrame" & "\" & "Settings.ini"
            If Not File.Exists(Filename) Then Exit Sub

            ' Three slots each for R, G and B; ReDim discards any earlier values.
            ReDim FrameCustomColors(2)
            ReDim OuterCustomColors(2)
            ReDim InnerCustomColors(2)
            myStreamReader = New StreamReader(Filename)

            'Frame Color Value
            myStreamReader.ReadLine()
            For i = 0 To 2
                ' Each line is implicitly converted from text to Integer, so a non-numeric line
                ' raises a conversion error.
                FrameCustomColors(i) = CStr(myStreamReader.ReadLine)
            Next
            ' Alpha is always 255 because SaveSettings stores only R, G and B.
            FrameColor = Color.FromArgb(255, FrameCustomColors(0), FrameCustomColors(1), FrameCustomColors(2))

            'Outer Color Value
            myStreamReader.ReadLine()
            For i = 0 To 2
                OuterCustomColors(i) = CStr(myStreamReader.ReadLine)
            Next
            OuterColor = Color.FromArgb(255, OuterCustomColors(0), OuterCustomColors(1), OuterCustomColors(2))

            'Is Outer Line
            myStreamReader.ReadLine()
            ' The "True" or "False" text written by SaveSettings converts back to a Boolean.
            _chbIfOuterLine.Checked = CStr(myStreamReader.ReadLine)
            IsOuterLine = _chbIfOuterLine.Checked

            'Inner Color Value
            myStreamReader.ReadLine()
            For i = 0 To 2
                InnerCustomColors(i) = CStr(myStreamReader.ReadLine)
            Next
            InnerColor = Color.FromArgb(255, InnerCustomColors(0), InnerCustomColors(1), InnerCustomColors(2))

            'Is Inner Line
            myStreamReader.ReadLine()
            _chbIfInnerLine.Checked = CStr(myStreamReader.ReadLine)
            IsInnerLine = _chbIfInnerLine.Checked

            myStreamReader.Close()
            myStreamReader.Dispose()

            'Save color properties
            PrevFrameColor = FrameColor
            ' Previous colours start equal to the loaded ones, the same pair SelectColor later
            ' updates.
            PrevOuterColor = OuterColor
            PrevInnerColor = InnerColor

            ' selectedFrame ends up pointing at the settings file itself.
            selectedFrame = Filename
        End Sub

        Public Sub SaveSettings()
            Dim Filename As String
            Dim myStreamWrite As StreamWriter
            Dim subFolder As String = FramesPath & "SelfCreatedFrame"

            Filename = subFolder & "\" & "Settings.ini"

            If Not Directory.Exists(subFolder) Then Directory.CreateDirectory(subFolder)
            ' The old file is deleted and fully rewritten, so every call stores all three colours
            ' and both flags.
            If File.Exists(Filename) Then File.Delete(Filename)

            myStreamWrite = File.CreateText(Filename)
            myStreamWrite.WriteLine("FrameColor")
            myStreamWrite.WriteLine(CInt(FrameColor.R))
            myStreamWrite.WriteLine(CInt(FrameColor.G))
            myStreamWrite.WriteLine(CInt(FrameColor.B))
            myStreamWrite.WriteLine("OuterColor")
            myStreamWrite.WriteLine(CInt(OuterColor.R))
            myStreamWrite.WriteLine(CInt(OuterColor.G))
            myStreamWrite.WriteLine(CInt(OuterColor.B))
            myStreamWrite.WriteLine("chbIsOuterLine")
            ' Booleans are written as "True" or "False", which LoadSelfCreateSettings converts
            ' back.
            myStreamWrite.WriteLine(IsOuterLine)
            myStreamWrite.WriteLine("InnerColor")
            myStreamWrite.WriteLine(CInt(InnerColor.R))
            myStreamWrite.WriteLine(CInt(InnerColor.G))
            myStreamWrite.WriteLine(CInt(InnerColor.B))
            myStreamWrite.WriteLine("chbIsInnerLine")
            myStreamWrite.WriteLine(IsInnerLine)

            myStreamWrite.Close()
        End Sub
    End Class
End Module
