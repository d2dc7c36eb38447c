''' <summary>
''' Holds sixteen effect items, routes all their mouse-down events to one handler, and turns their
''' selection states into one bit-flag value. RefreshTableEffects selects the items whose EffectType
''' bits appear in the given flags and gives each a copy of a one-tenth-size thumbnail.
''' EffectMouseDown applies the rules for which items may stay selected together, then ORs the
''' selected types and raises SetChoiceImage.
''' </summary>
Public Class EffectsTable
    Inherits UserControl

    Public Event SetChoiceImage(ByVal effect As Integer)

    ''' <summary>
    ''' Sixteen slots, 0 to 15, which are the index ranges EffectMouseDown relies on.
    ''' </summary>
    Dim m_effectsControls(15) As EffectItem

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        m_effectsControls(0) = EffectItem1
        m_effectsControls(1) = EffectItem2
        m_effectsControls(2) = EffectItem3
        m_effectsControls(3) = EffectItem4
        m_effectsControls(4) = EffectItem5
        m_effectsControls(5) = EffectItem6
        m_effectsControls(6) = EffectItem7
        m_effectsControls(7) = EffectItem8
        m_effectsControls(8) = EffectItem9
        m_effectsControls(9) = EffectItem10
        m_effectsControls(10) = EffectItem11
        m_effectsControls(11) = EffectItem12
        m_effectsControls(12) = EffectItem13
        m_effectsControls(13) = EffectItem14
        m_effectsControls(14) = EffectItem15
        m_effectsControls(15) = EffectItem16

        For i As Integer = 0 To m_effectsControls.Length - 1

            AddHandler DirectCast(m_effectsControls(i), EffectItem).EffectMouseDown, AddressOf EffectMouseDown

        Next
    End Sub

    Public Sub InitEffects()

        For i As Integer = 0 To m_effectsControls.Length - 1

            DirectCast(m_effectsControls(i), EffectItem).UnSelected()
            DirectCast(m_effectsControls(i), EffectItem).InitEffect()

        Next

    End Sub

    Public Sub RefreshTableEffects(ByRef img As Image, ByVal effects As Integer)

        ' Dividing by 10 gives a Double that is rounded back to an integer, so a 645-pixel width
        ' becomes 64.
        Dim cloneimg As New Bitmap(img, img.Width / 10, img.Height / 10)

        For i As Integer = 0 To m_effectsControls.Length - 1

            ' The test is a bitwise And, so any shared bit selects the item; flags 6 with
            ' EffectType 2 gives 2, which is nonzero.
            If effects And m_effectsControls(i).EffectType Then
                m_effectsControls(i).Selected()
            Else
                m_effectsControls(i).UnSelected()
            End If
            ' Each item gets its own clone, because the shared thumbnail is disposed after the
            ' loop.
            m_effectsControls(i).RefreshEffect(cloneimg.Clone)

        Next

        If cloneimg IsNot Nothing Then
            cloneimg.Dispose()
            cloneimg = Nothing
        End If

    End Sub


    Private Sub EffectMouseDown(ByVal ImgIndex As Integer)
        Dim tmpval As Integer = 0
        Dim i As Integer
        ' Unless Control alone is held, every other item is cleared.
        If ModifierKeys <> Keys.Control Then
            For i = 0 To m_effectsControls.Length - 1
                If m_effectsControls(i).ImgIndex <> ImgIndex Then
                    m_effectsControls(i).UnSelected()
                End If
            Next
        Else
            ' With Control held, item 0 excludes all others, and items 1-3 and 4-15 each keep one
            ' selection, so one from each group can combine.
            Select Case ImgIndex
                Case 0
                    For i = 1 To m_effectsControls.Length - 1
                        m_effectsControls(i).UnSelected()
                    Next
                Case 1 To 3
                    m_effectsControls(0).UnSelected()
                    For i = 1 To 3
                        If m_effectsControls(i).ImgIndex <> ImgIndex Then
                            m_effectsControls(i).UnSelected()
                        End If
                    Next
                Case 4 To 15
                    m_effectsControls(0).UnSelected()
                    For i = 4 To 15
                        If m_effectsControls(i).ImgIndex <> ImgIndex Then
                            m_effectsControls(i).UnSelected()
                        End If
                    Next

            End Select


        End If

        ' Rebuilds the flags from scratch; selected types 1 and 8 give 9.
        For i = 0 To m_effectsControls.Length - 1
            If m_effectsControls(i).IsSelected Then tmpval = tmpval Or m_effectsControls(i).EffectType
        Next

        RaiseEvent SetChoiceImage(tmpval)

    End Sub

End Class
