' These FlipPages methods rebuild a page of the album designer from a layout.
' AddLeftTemplateWithImages lays a PageProperty's image and text templates onto the left page and
' fills them with pictures. AddRightForeground and AddRightForegroundWithImages put a foreground
' image file nF onto the right page. They build it from a companion .tml layout when one exists,
' or else as one full-page template. Each clears the page's existing templates unless Alt is held,
' then calls InitEffects and sets IsSaved to False. The two image-filling methods also refresh the
' designer, unselect the image list and call InitSelectTemplates, in that order.
#Region "Imports"

Imports System.IO
Imports VBTablet


#End Region

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

#Region "Private Module Variables"

#End Region

#Region "Private Methods: Add Page Member"

    ''' <summary>
    ''' isDbl and the album width decide which template set p returns. vPhoto and hPhoto start at
    ''' zero and go to every SetVerticalOrHorizontalImage call, which picks the pictures for each
    ''' template.
    ''' </summary>
    Private Sub AddLeftTemplateWithImages(ByVal p As PageProperty, ByVal isRightDrop As Boolean, Optional ByVal isDbl As Boolean = False)
        Dim i As Integer
        Dim vPhoto As Integer
        Dim hPhoto As Integer
        Dim obj As Object
        Dim vImage As TemplateControl

        Dim vImgList As List(Of String) = Nothing
        Dim hImgList As List(Of String) = Nothing

        If m_imgList IsNot Nothing Then
            m_imgList.GetSelectedFiles(vImgList, hImgList, albumMain.AlbumDirection)
        End If

        ' The selected vertical and horizontal files are used first. If the selector gives lists
        ' with no entries, they are refilled by pgeLeft.GetImages so the new layout can take the
        ' page's current pictures.
        If vImgList IsNot Nothing Then
            ' Images are selected
            If vImgList.Count + hImgList.Count = 0 Then
                pgeLeft.GetImages(vImgList, hImgList)
            End If
        End If

        ' With Alt held, the old templates stay and the new ones are added alongside them.
        If Control.ModifierKeys <> Keys.Alt Then
            pgeLeft.DeleteTemplates()
            pgeLeft.DeleteTextTemplates()
        End If

        For Each obj In p.GetTemplateProperties(isDbl, pgeLeft.GetAlbumWidth())
            vImage = pgeLeft.AddTemplate(obj)
            vImage.SetVerticalOrHorizontalImage(vImgList, hImgList, vPhoto, hPhoto)
        Next

        ' The text template list is read from index 1 through TemplateTextCount.
        For i = 1 To p.TemplateTextCount
            obj = p.TemplateTextList(i)
            ' New text boxes start empty, and RTL is stored as 1 or 0 from MainInit.flagRTL.
            obj.TextString = ""
            obj.RTL = IIf(MainInit.flagRTL, 1, 0)
            pgeLeft.AddText(obj)
        Next

        ' This runs even when Alt is held, so double templates on the left never sit over leftover
        ' right-page templates.
        If pgeLeft.IsDoubleTemplates() Then
            pgeRight.DeleteTemplates()
            pgeRight.DeleteTextTemplates()
        End If
        InitEffects()

        ' Refresh the Designer
        DesignerRefresh()

        ' Clearing the selection after use means the next add does not reuse the same picks unless
        ' they are selected again.
        If m_imgList IsNot Nothing Then
            m_imgList.UnselectAll()
        End If

        Call InitSelectTemplates()

        IsSaved = False
    End Sub

    ''' <summary>
    ''' An empty file name returns at once and leaves the page as it was.
    ''' </summary>
    Private Sub AddRightForeground(ByVal nF As String)
        If nF.Length = 0 Then Exit Sub

        ' Only the extension is swapped, so "frame.png" looks for "frame.tml" in the same folder.
        Dim tmlFile As String = Path.ChangeExtension(nF, vbNullString & ".tml")
        Dim obj As Object

        If File.Exists(tmlFile) Then
            ' Create page from file data (it can be more than one template)
            Dim p As New HT.HTPageSet With {
                .ForceForegroundType = True
            }
            ' A failed load exits before anything is deleted, so the right page keeps its current
            ' content.
            If Not p.Load(tmlFile) Then
                Exit Sub
            End If

            ' Delete Right page templates
            If Control.ModifierKeys <> Keys.Alt Then
                pgeRight.DeleteTemplates()
                pgeRight.DeleteTextTemplates()
            End If

            ' Foreground templates are always replaced, even when Alt keeps the normal templates.
            pgeRight.DeleteForegroundTemplates()

            Dim i3 As Integer
            Dim Cnt3 As Integer

            ' Only set 1 of the loaded layout is read, for both foregrounds and texts.
            Cnt3 = p.GetTemplateForegroundCount(1)
            For i3 = 1 To Cnt3
                obj = p.GetTemplateForegroundData(1, i3)
                obj.LockType = TemplatesLock.All
                ' Only the last foreground template gets the image nF, stretched, uncropped and
                ' unrotated. The earlier ones get no file. With three templates, 1 and 2 stay
                ' empty and 3 shows nF. All of them are fully locked.
                If i3 = Cnt3 Then
                    obj.FileName = nF
                    obj.ImageView = TemplatesImageView.Stretch
                    obj.CropX = 0
                    obj.CropY = 0
                    obj.CropWidth = obj.Width
                    obj.CropHeight = obj.Height
                    obj.RotateAngle = 0
                Else
                    obj.FileName = ""
                End If

                pgeRight.AddForegroundTemplate(obj)
            Next
            Cnt3 = p.GetTemplateTextCount(1)
            For i3 = 1 To Cnt3
                obj = p.GetTemplateTextData(1, i3)
                obj.TextString = ""
                obj.RTL = IIf(MainInit.flagRTL, 1, 0)
                pgeRight.AddText(obj)
            Next
            ' The loaded layout is cleared once its templates and texts have been copied onto the
            ' page.
            p.Clear()
            p = Nothing
        Else
            ' With no .tml file, one template covers the whole page from 0,0 at PageWidth by
            ' PageHeight. Its colours are fully transparent and it is fully locked. Normal
            ' templates are not deleted on this path.
            pgeRight.DeleteForegroundTemplates()

            Dim t As New TemplateProperty
            obj = t
            obj.ID = PageElementsType.ForegroundType
            obj.X = 0
            obj.Y = 0
            obj.Width = PageWidth
            obj.Height = PageHeight
            obj.CropX = 0
            obj.CropY = 0
            obj.CropWidth = obj.Width
            obj.CropHeight = obj.Height
            obj.ImageView = TemplatesImageView.Stretch
            obj.RotateAngle = 0
            obj.Flip = TemplatesImageFlip.None
            obj.BackColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.ShapeType = TemplatesShape.Rectangle
            obj.FrameSize = 0
            obj.FrameColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.ShadowType = TemplatesShadow.None
            obj.ShadowColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.GlowColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.GlowFrame = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.LockType = TemplatesLock.All
            obj.FileName = nF
            pgeRight.AddForegroundTemplate(obj)
        End If
        ' This method does not call DesignerRefresh or InitSelectTemplates, unlike the two
        ' image-filling methods.
        InitEffects()
        IsSaved = False
    End Sub

    Private Sub AddRightForegroundWithImages(ByVal nF As String, ByVal p As PageProperty)
        If nF.Length = 0 Then Exit Sub

        Dim obj As Object
        Dim tmlFile As String = Path.ChangeExtension(nF, vbNullString & ".tml")

        Dim t As TemplateProperty
        Dim vImage As TemplateControl
        Dim vP As Integer
        Dim hP As Integer

        ' The image lists are gathered only on the .tml path; the single-template path fills
        ' nothing but nF.
        If File.Exists(tmlFile) Then
            ' Create page from file data (it can be more than one template)
            Dim vImgList As List(Of String) = Nothing
            Dim hImgList As List(Of String) = Nothing

            Dim p2 As New HT.HTPageSet With {
                .ForceForegroundType = True
            }

            ' A failed load exits before the selection is read or any template is removed.
            If Not p2.Load(tmlFile) Then
                Exit Sub
            End If

            If m_imgList IsNot Nothing Then
                m_imgList.GetSelectedFiles(vImgList, hImgList, albumMain.AlbumDirection)
            End If

            If vImgList IsNot Nothing Then
                ' Images are selected
                If vImgList.Count + hImgList.Count = 0 Then
                    pgeRight.GetImages(vImgList, hImgList)
                End If
            End If

            ' Delete Left and Right page templates
            If Control.ModifierKeys <> Keys.Alt Then
                pgeRight.DeleteTemplates()
                pgeRight.DeleteTextTemplates()
                ' Templates on the left page are also cleared when it holds double templates,
                ' together with the right page unless Alt is held.
                If pgeLeft.IsDoubleTemplates() Then
                    pgeLeft.DeleteTemplates()
                    pgeLeft.DeleteTextTemplates()
                End If
            End If

            pgeRight.DeleteForegroundTemplates()

            Dim i3 As Integer
            Dim Cnt3 As Integer

            Cnt3 = p2.GetTemplateForegroundCount(1)
            For i3 = 1 To Cnt3
                obj = p2.GetTemplateForegroundData(1, i3)
                obj.LockType = TemplatesLock.All
                If i3 = Cnt3 Then
                    obj.FileName = nF
                    obj.ImageView = TemplatesImageView.Stretch
                    obj.CropX = 0
                    obj.CropY = 0
                    obj.CropWidth = obj.Width
                    obj.CropHeight = obj.Height
                    obj.RotateAngle = 0
                Else
                    obj.FileName = ""
                End If

                ' AddForegroundTemplate returns the placed control, which is then given a picture
                ' from the lists.
                vImage = pgeRight.AddForegroundTemplate(obj)
                If vImgList IsNot Nothing Then
                    ' vP and hP start at zero and advance through their lists. A vertical template
                    ' takes the next vertical file and falls back to a horizontal one when the
                    ' vertical files run out; a horizontal template does the reverse. With one
                    ' vertical file, two horizontal files and three vertical templates, they get
                    ' v0, h0 and h1. Any template past both lists stays empty.
                    If vImage.IsVertical Then
                        ' Go For Vertical
                        If vP < vImgList.Count Then
                            vImage.SetImage(vImgList(vP))
                            vP += 1
                        Else
                            ' Go For Horizontal
                            If hP < hImgList.Count Then
                                vImage.SetImage(hImgList(hP))
                                hP += 1
                            End If
                        End If
                    Else
                        ' Go For Horizontal
                        If hP < hImgList.Count Then
                            vImage.SetImage(hImgList(hP))
                            hP += 1
                        Else
                            ' Go For Vertical
                            If vP < vImgList.Count Then
                                vImage.SetImage(vImgList(vP))
                                vP += 1
                            End If
                        End If
                    End If
                End If
            Next

            Cnt3 = p2.GetTemplateTextCount(1)
            For i3 = 1 To Cnt3
                obj = p2.GetTemplateTextData(1, i3)
                obj.TextString = ""
                ' This gives the same 1 or 0 RTL value as the IIf used in the other methods.
                obj.RTL = If(MainInit.flagRTL, 1, 0)
                pgeRight.AddText(obj)
            Next
            p2.Clear()
            p2 = Nothing
        Else
            pgeRight.DeleteForegroundTemplates()

            ' This builds the same full-page transparent template as AddRightForeground, and
            ' leaves the image lists unused.
            t = New TemplateProperty
            obj = t
            obj.ID = PageElementsType.ForegroundType
            obj.X = 0
            obj.Y = 0
            obj.Width = PageWidth
            obj.Height = PageHeight
            obj.CropX = 0
            obj.CropY = 0
            obj.CropWidth = obj.Width
            obj.CropHeight = obj.Height
            obj.ImageView = TemplatesImageView.Stretch
            obj.RotateAngle = 0
            obj.Flip = TemplatesImageFlip.None
            obj.BackColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.ShapeType = TemplatesShape.Rectangle
            obj.FrameSize = 0
            obj.FrameColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.ShadowType = TemplatesShadow.None
            obj.ShadowColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.GlowColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.GlowFrame = System.Drawing.Color.FromArgb(0, 0, 0, 0)
            obj.LockType = TemplatesLock.All
            obj.FileName = nF
            pgeRight.AddForegroundTemplate(obj)
        End If

        InitEffects()

        ' Refresh the Designer
        DesignerRefresh()

        ' The selection is dropped on both paths, even though only the .tml path read it.
        If m_imgList IsNot Nothing Then
            m_imgList.UnselectAll()
        End If

        Call InitSelectTemplates()

        IsSaved = False
    End Sub

#End Region

End Class
