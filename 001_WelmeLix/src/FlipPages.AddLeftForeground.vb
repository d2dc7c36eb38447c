' Rebuilds a left page, a right page or a two-page spread of this picture box from a layout. The
' layout is either a foreground image with a same-named ".tml" template set, or the templates
' stored in a PageProperty. Existing templates are cleared first, unless Alt alone is held. New
' frames and empty text boxes are then added, and the "WithImages" variants also fill the new
' frames from the image list's selection or from the page's current images. Once a method gets
' past its early returns, it always ends by calling InitEffects and setting IsSaved to False.
Imports System.IO
Imports HT

Partial Public Class FlipPages
    Inherits Windows.Forms.PictureBox

#Region "Private members"

#End Region

#Region "Methods"

#Region "Public methods"
#End Region


#Region "Private methods"

    ''' <summary>
    ''' When dblPage is True, j becomes 2: the right page's foregrounds are also removed, and the
    ''' default foreground is twice PageWidth wide (for example, PageWidth 600 gives Width 1200).
    ''' </summary>
    Private Sub AddLeftForeground(ByVal nF As String, ByVal dblPage As Boolean)
        ' An empty file name returns before any page is touched, so IsSaved is not changed.
        If nF.Length = 0 Then Return

        ' The template set sits beside the image with the extension swapped, e.g. "frame.png"
        ' looks for "frame.tml".
        Dim tmlName As String = System.IO.Path.ChangeExtension(nF, ".tml")
        Dim objStruct As Object
        Dim tmp As TemplateProperty
        Dim i As Integer

        Dim j As Integer = IIf(dblPage, 2, 1)
        Dim last, cnt As Integer

        If System.IO.File.Exists(tmlName) Then
            Dim ps As HTPageSet

            ps = New HTPageSet
            ps.ForceForegroundType = True

            ' A failed load returns before anything is deleted, so the page keeps its current
            ' layout.
            If ps.Load(tmlName) = False Then Return

            ' The comparison is exact, so only Alt alone keeps the old templates and text.
            ' Alt+Shift, for example, still clears them. Foreground templates are removed in
            ' either case.
            If Not (Control.ModifierKeys = Keys.Alt) Then
                pgeLeft.DeleteTemplates()
                pgeLeft.DeleteTextTemplates()
            End If
            pgeLeft.DeleteForegroundTemplates()

            If (j = 2) Then
                If Not (Control.ModifierKeys = Keys.Alt) Then
                    pgeRight.DeleteTemplates()
                    pgeRight.DeleteTextTemplates()
                End If
                pgeRight.DeleteForegroundTemplates()
            End If


            ' Only set 1 is read, and every foreground it holds goes onto pgeLeft even for a
            ' spread. A count of 0 skips the loop.
            cnt = ps.GetTemplateForegroundCount(1)
            last = cnt

            For i = 1 To last
                objStruct = ps.GetTemplateForegroundData(1, i)

                ' objStruct is typed Object, so these property writes are late-bound and resolved
                ' at run time on whatever GetTemplateForegroundData returns.
                objStruct.LockType = TemplatesLock.All
                ' Only the last frame receives the image, stretched with its crop reset to its
                ' full size and no rotation. With cnt = 3, frames 1 and 2 get an empty FileName
                ' and frame 3 gets nF.
                If i = cnt Then
                    objStruct.FileName = nF

                    objStruct.ImageView = TemplatesImageView.Stretch
                    objStruct.CropX = 0 : objStruct.CropY = 0
                    objStruct.CropWidth = objStruct.Width
                    objStruct.CropHeight = objStruct.Height
                    objStruct.RotateAngle = 0
                Else
                    objStruct.FileName = ""
                End If

                pgeLeft.AddForegroundTemplate(objStruct)
            Next

            cnt = ps.GetTemplateTextCount(1)
            last = cnt

            For i = 1 To last
                objStruct = ps.GetTemplateTextData(1, i)

                ' Text boxes from the set arrive empty, with RTL stored as 1 or 0 from flagRTL.
                objStruct.TextString = ""
                objStruct.RTL = IIf(flagRTL, 1, 0)

                pgeLeft.AddText(objStruct)
            Next

            ps.Clear() : ps = Nothing
        Else
            'default value
            pgeLeft.DeleteForegroundTemplates()
            If (j = 2) Then
                pgeRight.DeleteForegroundTemplates()
            End If

            ' Without a .tml file, one foreground is built from scratch at the origin. It covers
            ' the page or spread, is fully cropped and stretched, has no frame or shadow, and all
            ' its colours have alpha 0, so only the image shows.
            tmp = New TemplateProperty
            objStruct = tmp
            objStruct.ID = PageElementsType.ForegroundType : objStruct.X = 0 : objStruct.Y = 0
            objStruct.Width = PageWidth * j : objStruct.Height = PageHeight
            objStruct.CropX = 0 : objStruct.CropY = 0
            objStruct.CropWidth = objStruct.Width : objStruct.CropHeight = objStruct.Height
            objStruct.ImageView = TemplatesImageView.Stretch
            objStruct.RotateAngle = 0
            objStruct.Flip = TemplatesImageFlip.None
            objStruct.BackColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.ShapeType = TemplatesShape.Rectangle
            objStruct.FrameSize = 0
            objStruct.FrameColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.ShadowType = TemplatesShadow.None
            objStruct.ShadowColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.GlowColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.GlowFrame = Color.FromArgb(0, 0, 0, 0)

            objStruct.LockType = TemplatesLock.All
            objStruct.FileName = nF

            pgeLeft.AddForegroundTemplate(objStruct)
        End If
        ' Runs after the page contents change on both branches.
        InitEffects()

        IsSaved = False
    End Sub

    ''' <summary>
    ''' Same layout steps as AddLeftForeground, plus filling the new frames with pictures and
    ''' refreshing the designer and selection afterwards.
    ''' </summary>
    Private Sub AddLeftForegroundWithImages(ByVal nF As String, ByVal dblPage As Boolean, ByVal p As PageProperty)
        Dim objStruct As Object
        Dim tmp As TemplateProperty
        Dim i As Integer
        Dim ldx, idx As Integer

        Dim tc As TemplateControl
        Dim j As Integer = If(dblPage, 2, 1)
        ' This check comes after j is set but before anything with side effects, so an empty name
        ' still changes nothing.
        If nF.Length = 0 Then Return

        Dim tmlName As String = System.IO.Path.ChangeExtension(nF, ".tml")
        Dim last, cnt As Integer

        If System.IO.File.Exists(tmlName) Then
            Dim lfs As List(Of String) = Nothing
            Dim rfs As List(Of String) = Nothing

            Dim ps As HTPageSet

            ps = New HTPageSet
            ps.ForceForegroundType = True

            If ps.Load(tmlName) = False Then Return

            ' lfs and rfs start as Nothing and are only used if filled here. If the selection
            ' yields no files at all, pgeLeft.GetImages supplies them instead, and this happens
            ' before the templates are deleted below.
            If Me.m_imgList IsNot Nothing Then Me.m_imgList.GetSelectedFiles(lfs, rfs, albumMain.AlbumDirection)
            If lfs IsNot Nothing Then
                ' rfs.Count is read whenever lfs exists, so both lists are expected to come back
                ' together.
                If (lfs.Count + rfs.Count) = 0 Then
                    Me.pgeLeft.GetImages(lfs, rfs)
                End If
            End If

            If Not (Control.ModifierKeys = Keys.Alt) Then
                pgeLeft.DeleteTemplates()
                pgeLeft.DeleteTextTemplates()
            End If
            pgeLeft.DeleteForegroundTemplates()

            If (j = 2) Then
                If Not (Control.ModifierKeys = Keys.Alt) Then
                    pgeRight.DeleteTemplates()
                    pgeRight.DeleteTextTemplates()
                End If
                pgeRight.DeleteForegroundTemplates()
            End If


            cnt = ps.GetTemplateForegroundCount(1)
            last = cnt
            For i = 1 To last
                objStruct = ps.GetTemplateForegroundData(1, i)

                objStruct.LockType = TemplatesLock.All
                ' As in AddLeftForeground, only the last frame carries nF.
                If i = cnt Then
                    objStruct.FileName = nF

                    objStruct.ImageView = TemplatesImageView.Stretch
                    objStruct.CropX = 0 : objStruct.CropY = 0
                    objStruct.CropWidth = objStruct.Width
                    objStruct.CropHeight = objStruct.Height
                    objStruct.RotateAngle = 0
                Else
                    objStruct.FileName = ""
                End If

                tc = pgeLeft.AddForegroundTemplate(objStruct)

                ' ldx and idx are cursors into lfs and rfs, so each file is placed at most once,
                ' in list order. Frames left over once both lists run out keep no image.
                If lfs IsNot Nothing Then
                    ' Vertical frames take from lfs first and the others from rfs first, each
                    ' falling back to the other list. With lfs = {a}, rfs = {b, c} and frames
                    ' vertical, vertical, horizontal, the result is a, b, c.
                    If tc.IsVertical Then
                        If ldx < lfs.Count Then
                            tc.SetImage(lfs(ldx))
                            ldx = ldx + 1
                        ElseIf idx < rfs.Count Then
                            tc.SetImage(rfs(idx))
                            idx = idx + 1
                        End If
                    Else
                        If idx < rfs.Count Then
                            tc.SetImage(rfs(idx))
                            idx = idx + 1
                        ElseIf ldx < lfs.Count Then
                            tc.SetImage(lfs(ldx))
                            ldx = ldx + 1
                        End If
                    End If
                End If
            Next

            cnt = ps.GetTemplateTextCount(1)
            last = cnt
            For i = 1 To last
                objStruct = ps.GetTemplateTextData(1, i)

                objStruct.TextString = ""
                objStruct.RTL = If(flagRTL, 1, 0)

                pgeLeft.AddText(objStruct)
            Next

            ps.Clear() : ps = Nothing
        Else
            'default value
            pgeLeft.DeleteForegroundTemplates()
            If (j = 2) Then
                pgeRight.DeleteForegroundTemplates()
            End If

            tmp = New TemplateProperty
            objStruct = tmp
            objStruct.ID = PageElementsType.ForegroundType : objStruct.X = 0 : objStruct.Y = 0
            objStruct.Width = PageWidth * j : objStruct.Height = PageHeight
            objStruct.CropX = 0 : objStruct.CropY = 0
            objStruct.CropWidth = objStruct.Width : objStruct.CropHeight = objStruct.Height
            objStruct.ImageView = TemplatesImageView.Stretch
            objStruct.RotateAngle = 0
            objStruct.Flip = TemplatesImageFlip.None
            objStruct.BackColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.ShapeType = TemplatesShape.Rectangle
            objStruct.FrameSize = 0
            objStruct.FrameColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.ShadowType = TemplatesShadow.None
            objStruct.ShadowColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.GlowColor = Color.FromArgb(0, 0, 0, 0)
            objStruct.GlowFrame = Color.FromArgb(0, 0, 0, 0)

            objStruct.LockType = TemplatesLock.All
            objStruct.FileName = nF

            pgeLeft.AddForegroundTemplate(objStruct)

        End If

        InitEffects()
        ' After effects are reset, the designer is redrawn, the list selection is cleared and
        ' template selection is reinitialised, in that order.
        Call Me.DesignerRefresh()

        If Me.m_imgList IsNot Nothing Then
            Me.m_imgList.UnselectAll()
        End If

        Call InitSelectTemplates()
        IsSaved = False

    End Sub

    ''' <summary>
    ''' Copies a saved layout onto the right page with every frame left empty and editable.
    ''' </summary>
    Private Sub AddRightUserTemplate(ByVal p As PageProperty)
        Dim i As Integer
        Dim objStruct As Object

        Dim cnt, last As Integer

        If Not (Control.ModifierKeys = Keys.Alt) Then
            pgeRight.DeleteTemplates()
            pgeRight.DeleteTextTemplates()
            ' When pgeLeft reports IsDoubleTemplates, its templates are cleared together with the
            ' right page's.
            If pgeLeft.IsDoubleTemplates Then pgeLeft.DeleteTemplates()
        End If

        cnt = p.TemplateCount
        last = cnt
        For i = 1 To last
            ' TemplateList is read from 1 to TemplateCount, so a count of 0 adds nothing.
            objStruct = p.TemplateList(i)

            ' The crop is set to one page's size, and LockType None leaves the frames unlocked,
            ' unlike the fully locked foregrounds. FileName is cleared so the frames start empty.
            objStruct.CropY = 0 : objStruct.CropWidth = PageWidth : objStruct.CropHeight = PageHeight
            objStruct.LockType = TemplatesLock.None
            objStruct.FileName = ""

            pgeRight.AddTemplate(objStruct)
        Next

        cnt = p.TemplateTextCount
        last = cnt
        For i = 1 To last
            objStruct = p.TemplateTextList(i)

            objStruct.TextString = ""
            ' Text is blanked, and its direction follows flagRTL at the time of the call.
            objStruct.RTL = IIf(flagRTL, 1, 0)

            pgeRight.AddText(objStruct)
        Next
        InitEffects()

        IsSaved = False
    End Sub

    ''' <summary>
    ''' Right-page counterpart of AddRightUserTemplate that also places pictures. When nothing is
    ''' selected, it falls back to pgeRight's images.
    ''' </summary>
    Private Sub AddRightUserTemplateWithImages(ByVal p As PageProperty)
        Dim i As Integer
        Dim ldx, idx As Integer
        Dim objStruct As Object

        Dim cnt, last As Integer

        Dim lfs As List(Of String) = Nothing
        Dim rfs As List(Of String) = Nothing

        ' Files are gathered before the Alt check deletes anything.
        If Me.m_imgList IsNot Nothing Then Me.m_imgList.GetSelectedFiles(lfs, rfs, Me.albumMain.AlbumDirection)
        If lfs IsNot Nothing Then
            If (lfs.Count + rfs.Count) = 0 Then
                Me.pgeRight.GetImages(lfs, rfs)
            End If
        End If

        If Not (Control.ModifierKeys = Keys.Alt) Then
            pgeRight.DeleteTemplates()
            pgeRight.DeleteTextTemplates()
            If pgeLeft.IsDoubleTemplates Then pgeLeft.DeleteTemplates()
        End If

        Dim tc As TemplateControl

        cnt = p.TemplateCount
        last = cnt
        For i = 1 To last
            objStruct = p.TemplateList(i)

            objStruct.CropY = 0 : objStruct.CropWidth = PageWidth : objStruct.CropHeight = PageHeight
            objStruct.LockType = TemplatesLock.None
            objStruct.FileName = ""

            ' AddTemplate returns the new control, which is needed to set its image.
            tc = pgeRight.AddTemplate(objStruct)

            If lfs IsNot Nothing Then
                ' Same orientation rule as the foreground variant: vertical frames prefer lfs and
                ' the others prefer rfs, each falling back to the other list.
                If tc.IsVertical Then
                    If ldx < lfs.Count Then
                        tc.SetImage(lfs(ldx))
                        ldx = ldx + 1
                    ElseIf idx < rfs.Count Then
                        tc.SetImage(rfs(idx))
                        idx = idx + 1
                    End If
                Else
                    If idx < rfs.Count Then
                        tc.SetImage(rfs(idx))
                        idx = idx + 1
                    ElseIf ldx < lfs.Count Then
                        tc.SetImage(lfs(ldx))
                        ldx = ldx + 1
                    End If
                End If
            End If
        Next

        cnt = p.TemplateTextCount
        last = cnt
        For i = 1 To last
            objStruct = p.TemplateTextList(i)

            objStruct.TextString = ""
            objStruct.RTL = IIf(flagRTL, 1, 0)

            pgeRight.AddText(objStruct)
        Next
        InitEffects()
        ' The refresh, unselect and selection reset follow the same order as in
        ' AddLeftForegroundWithImages.
        Call Me.DesignerRefresh()

        If Me.m_imgList IsNot Nothing Then
            Me.m_imgList.UnselectAll()
        End If

        Call InitSelectTemplates()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Left-page version of AddRightUserTemplate. It does not check IsDoubleTemplates and does not
    ''' touch pgeRight.
    ''' </summary>
    Private Sub AddLeftUserTemplate(ByVal p As PageProperty)
        Dim i As Integer
        Dim objStruct As Object

        Dim cnt, last As Integer
        If Not (Control.ModifierKeys = Keys.Alt) Then
            pgeLeft.DeleteTextTemplates()
            pgeLeft.DeleteTemplates()
        End If

        cnt = p.TemplateCount
        last = cnt
        For i = 1 To last
            objStruct = p.TemplateList(i)

            ' Unlike the right-page loop, CropX is also reset here, so the crop rectangle starts
            ' at 0,0 and spans one page.
            objStruct.CropX = 0 : objStruct.CropY = 0 : objStruct.CropWidth = PageWidth : objStruct.CropHeight = PageHeight
            objStruct.LockType = TemplatesLock.None
            objStruct.FileName = ""

            pgeLeft.AddTemplate(objStruct)
        Next

        cnt = p.TemplateTextCount
        last = cnt
        For i = 1 To last
            objStruct = p.TemplateTextList(i)

            objStruct.TextString = ""
            objStruct.RTL = IIf(flagRTL, 1, 0)

            pgeLeft.AddText(objStruct)
        Next
        ' Effects are reset only after both frames and text are in place.
        InitEffects()

        IsSaved = False
    End Sub

#End Region

#End Region

End Class
