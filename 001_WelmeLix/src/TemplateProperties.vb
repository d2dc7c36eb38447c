' Dialog that shows and edits the position, size and rotation of one or more selected templates in
' millimetres, centimetres or inches, while keeping every value it receives and sends in
' millimetres. RefreshTemplateProperties reduces the templates to the values they all share, and
' RefreshBounds shows those values in the chosen unit. The unit radio handlers rescale whatever is
' on screen when the unit changes, and btnOK scales it back to millimetres and raises
' TemplatesChangeBounds. AW and AH must be set before the form loads or is refreshed, and closing
' only hides the form, so one instance is reused. A small adder sums numbers typed or dragged into
' txtCalc.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Public Class TemplateProperties

    ''' <summary>
    ''' Album width in millimetres: it is shown unchanged, divided by 10 or divided by 25.4
    ''' depending on the unit, and that displayed value is the limit txtWidth is checked against.
    ''' </summary>
    Public AW As Single
    ''' <summary>
    ''' Album height in millimetres, scaled like AW and checked against txtHeight.
    ''' </summary>
    Public AH As Single

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent, so every control it may touch already exists.
        TranslateAllComponents(Me, Nothing)
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub TemplateProperties_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.txtCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalcAns.RightToLeft = System.Windows.Forms.RightToLeft.No
        ' The album boxes are filled in millimetres first; if the saved unit checks another button
        ' below, its CheckedChanged handlers rescale these boxes.
        txtAlbumW.Text = Format(AW, "0.###")
        txtAlbumH.Text = Format(AH, "0.###")

        ' The saved index uses the mapping the Closing handler writes (0 mm, 1 cm, 2 in). Case 0
        ' checks nothing and leaves the designer's selection as it is.
        Select Case CInt(GetSetting("CalvezaPro", "Config", "UnitsOfMeasure", "0"))
            Case 0

            Case 1
                rdbCM.Checked = True
            Case 2
                rdbIN.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Takes late-bound template objects whose X, Y, Width, Height and RotateAngle are in
    ''' millimetres. For each field it shows the value only when all items agree, e.g. X of 10 and
    ''' 10 gives "10", but Y of 5 and 7 gives a blank box. An empty list leaves every box blank.
    ''' </summary>
    Public Sub RefreshTemplateProperties(ByVal templList As ArrayList)
        Me.txtX.Text = ""
        Me.txtY.Text = ""
        Me.txtWidth.Text = ""
        Me.txtHeight.Text = ""
        Me.txtRotate.Text = ""

        Dim i As Integer
        Dim t
        Dim X As String = ""
        Dim Y As String = ""
        Dim W As String = ""
        Dim H As String = ""
        Dim RA As String = ""

        If templList.Count > 0 Then

            t = templList(0)
            ' Each value is kept as text, so an empty string can mean "the items differ" for that
            ' field.
            X = CSng(t.X)
            Y = CSng(t.Y)
            W = CSng(t.Width)
            H = CSng(t.Height)
            RA = CSng(t.RotateAngle)

            For i = 1 To templList.Count - 1
                t = templList(i)

                ' Once a field has been cleared it stays cleared for the rest of the loop; the
                ' stored text is converted back to Single for each comparison.
                If X.Length > 0 Then
                    If Not (CSng(X) = CSng(t.X)) Then X = ""
                End If

                If Y.Length > 0 Then
                    If Not (CSng(Y) = CSng(t.Y)) Then Y = ""
                End If

                If W.Length > 0 Then
                    If Not (CSng(W) = CSng(t.Width)) Then W = ""
                End If

                If H.Length > 0 Then
                    If Not (CSng(H) = CSng(t.Height)) Then H = ""
                End If

                If RA.Length > 0 Then
                    If Not (CSng(RA) = CSng(t.RotateAngle)) Then RA = ""
                End If
            Next
        End If

        ' The boxes were cleared at the top, so fields that stay empty here remain blank on
        ' screen.
        RefreshBounds(X, Y, W, H, RA)

    End Sub

    ''' <summary>
    ''' Converts the millimetre strings to the checked unit, e.g. a width of "210" in inches becomes
    ''' 210 / 25.4 = 8.268. The album boxes are refreshed too, so they match the unit of the fields.
    ''' </summary>
    Private Sub RefreshBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, ByVal RA As String)
        If Me.rdbMM.Checked Then
            txtAlbumW.Text = Format(AW, "0.###")
            txtAlbumH.Text = Format(AH, "0.###")

            If X.Length > 0 Then txtX.Text = Format(Val(X), "0.###")
            If Y.Length > 0 Then txtY.Text = Format(Val(Y), "0.###")
            If W.Length > 0 Then txtWidth.Text = Format(Val(W), "0.###")
            If H.Length > 0 Then txtHeight.Text = Format(Val(H), "0.###")
        ElseIf Me.rdbCM.Checked Then
            txtAlbumW.Text = Format(AW / 10, "0.###")
            txtAlbumH.Text = Format(AH / 10, "0.###")

            If X.Length > 0 Then txtX.Text = Format(Val(X) / 10, "0.###")
            If Y.Length > 0 Then txtY.Text = Format(Val(Y) / 10, "0.###")
            If W.Length > 0 Then txtWidth.Text = Format(Val(W) / 10, "0.###")
            If H.Length > 0 Then txtHeight.Text = Format(Val(H) / 10, "0.###")
        ElseIf Me.rdbIN.Checked Then
            txtAlbumW.Text = Format(AW / 25.4, "0.###")
            txtAlbumH.Text = Format(AH / 25.4, "0.###")

            If X.Length > 0 Then txtX.Text = Format(Val(X) / 25.4, "0.###")
            If Y.Length > 0 Then txtY.Text = Format(Val(Y) / 25.4, "0.###")
            If W.Length > 0 Then txtWidth.Text = Format(Val(W) / 25.4, "0.###")
            If H.Length > 0 Then txtHeight.Text = Format(Val(H) / 25.4, "0.###")
        End If
        ' Rotation is an angle and is shown unscaled whatever the unit.
        If RA.Length > 0 Then txtRotate.Text = Format(Val(RA), "0.###")
    End Sub

    ''' <summary>
    ''' Stores the unit index that the Load handler reads back. The close is then cancelled and the
    ''' form hidden, so AW, AH, the chosen unit and the event subscribers survive until the form is
    ''' shown again.
    ''' </summary>
    Private Sub TemplateProperties_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.rdbMM.Checked Then
            SaveSetting("CalvezaPro", "Config", "UnitsOfMeasure", "0")
        ElseIf Me.rdbCM.Checked Then
            SaveSetting("CalvezaPro", "Config", "UnitsOfMeasure", "1")
        ElseIf Me.rdbIN.Checked Then
            SaveSetting("CalvezaPro", "Config", "UnitsOfMeasure", "2")
        End If
        e.Cancel = True 'don`t close
        Me.Visible = False
    End Sub

    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        Try
            ' Any failure to start the calculator is swallowed, so the dialog keeps working
            ' without it.
            System.Diagnostics.Process.Start("Calc.exe")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bntReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntReset.Click
        ' Only the offset boxes are zeroed; the absolute position and size boxes keep their text.
        Me.nudX.Value = 0
        Me.nudY.Value = 0
        Me.nudWidth.Value = 0
        Me.nudHeight.Value = 0
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close is routed through the Closing handler, which hides the form instead of disposing
        ' it.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim X As String = ""
        Dim Y As String = ""
        Dim W As String = ""
        Dim H As String = ""
        Dim RA As String = ""
        Dim dX As String = ""
        Dim dY As String = ""
        Dim dW As String = ""
        Dim dH As String = ""

        ' Val reads the leading number with '.' as the decimal point, so an empty box yields 0
        ' here; the blank is restored below.
        X = Val(txtX.Text)
        Y = Val(txtY.Text)
        W = Val(txtWidth.Text)
        H = Val(txtHeight.Text)

        dX = Val(Me.nudX.Value)
        dY = Val(Me.nudY.Value)
        dW = Val(Me.nudWidth.Value)
        dH = Val(Me.nudHeight.Value)

        RA = Val(txtRotate.Text)

        ' Scales the entered values back to millimetres, e.g. 2 in becomes 2 * 25.4 = 50.8 and 3
        ' cm becomes 30. With millimetres checked the values pass through unchanged.
        If Me.rdbCM.Checked Then
            X = X * 10
            Y = Y * 10
            W = W * 10
            H = H * 10

            dX = dX * 10
            dY = dY * 10
            dW = dW * 10
            dH = dH * 10
        ElseIf Me.rdbIN.Checked Then
            X = X * 25.4
            Y = Y * 25.4
            W = W * 25.4
            H = H * 25.4

            dX = dX * 25.4
            dY = dY * 25.4
            dW = dW * 25.4
            dH = dH * 25.4
        End If

        ' A box left empty is sent as an empty string rather than 0, so a field with mixed values
        ' is not overwritten by accident.
        If Me.txtX.TextLength > 0 Then X = Format(Val(X), "0.###") Else X = ""
        If Me.txtY.TextLength > 0 Then Y = Format(Val(Y), "0.###") Else Y = ""
        If Me.txtWidth.TextLength > 0 Then W = Format(Val(W), "0.###") Else W = ""
        If Me.txtHeight.TextLength > 0 Then H = Format(Val(H), "0.###") Else H = ""
        If Me.txtRotate.TextLength > 0 Then RA = Format(Val(RA), "0.###") Else RA = ""

        ' The offsets are always sent as numbers, never blanked, and the angle offset is always
        ' "0".
        RaiseEvent TemplatesChangeBounds(X, Y, W, H, RA, dX, dY, dW, dH, "0")

    End Sub

    ''' <summary>
    ''' Fires both when millimetres is checked and when it is unchecked, but acts only if another
    ''' unit is now checked, so it converts from millimetres to that unit, e.g. 100 mm becomes 3.937
    ''' in.
    ''' </summary>
    Private Sub rdbMM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbMM.CheckedChanged
        If Me.rdbCM.Checked Then
            txtAlbumW.Text = Format(AW / 10, "0.###")
            txtAlbumH.Text = Format(AH / 10, "0.###")

            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) / 10, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) / 10, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) / 10, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) / 10, "0.###")

            ' Dividing only shrinks a value's magnitude, so these offsets need no clamping, unlike
            ' the multiplications in the other handlers.
            Me.nudX.Value = Me.nudX.Value / 10
            Me.nudY.Value = Me.nudY.Value / 10
            Me.nudWidth.Value = Me.nudWidth.Value / 10
            Me.nudHeight.Value = Me.nudHeight.Value / 10

        ElseIf Me.rdbIN.Checked Then
            txtAlbumW.Text = Format(AW / 25.4, "0.###")
            txtAlbumH.Text = Format(AH / 25.4, "0.###")

            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) / 25.4, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) / 25.4, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) / 25.4, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) / 25.4, "0.###")

            Me.nudX.Value = Convert.ToDouble(Me.nudX.Value) / 25.4
            Me.nudY.Value = Convert.ToDouble(Me.nudY.Value) / 25.4
            Me.nudWidth.Value = Convert.ToDouble(Me.nudWidth.Value) / 25.4
            Me.nudHeight.Value = Convert.ToDouble(Me.nudHeight.Value) / 25.4
        End If
    End Sub

    ''' <summary>
    ''' Acts only when leaving centimetres, converting to millimetres (times 10) or inches (divided
    ''' by 2.54).
    ''' </summary>
    Private Sub rdbCM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCM.CheckedChanged
        If Me.rdbMM.Checked Then
            txtAlbumW.Text = Format(AW, "0.###")
            txtAlbumH.Text = Format(AH, "0.###")

            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) * 10, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) * 10, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) * 10, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) * 10, "0.###")

            ' The offset boxes accept only values from -1000 to 1000, and a value outside that
            ' range is rejected by NumericUpDown. Multiplying on a switch to a smaller unit can
            ' pass that limit, e.g. 150 cm would become 1500 mm, so the result is held at the limit.
            SetInRange(Me.nudX, Me.nudX.Value * 10)
            SetInRange(Me.nudY, Me.nudY.Value * 10)
            SetInRange(Me.nudWidth, Me.nudWidth.Value * 10)
            SetInRange(Me.nudHeight, Me.nudHeight.Value * 10)
        ElseIf Me.rdbIN.Checked Then
            txtAlbumW.Text = Format(AW / 25.4, "0.###")
            txtAlbumH.Text = Format(AH / 25.4, "0.###")

            ' Centimetres to inches, e.g. 10 cm becomes 3.937.
            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) / 2.54, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) / 2.54, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) / 2.54, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) / 2.54, "0.###")

            Me.nudX.Value = Convert.ToDouble(Me.nudX.Value) / 2.54
            Me.nudY.Value = Convert.ToDouble(Me.nudY.Value) / 2.54
            Me.nudWidth.Value = Convert.ToDouble(Me.nudWidth.Value) / 2.54
            Me.nudHeight.Value = Convert.ToDouble(Me.nudHeight.Value) / 2.54
        End If
    End Sub

    ''' <summary>
    ''' Acts only when leaving inches, converting to millimetres (times 25.4) or centimetres (times
    ''' 2.54), e.g. 3 in becomes 7.62 cm.
    ''' </summary>
    Private Sub rdbIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbIN.CheckedChanged
        If Me.rdbMM.Checked Then
            txtAlbumW.Text = Format(AW, "0.###")
            txtAlbumH.Text = Format(AH, "0.###")

            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) * 25.4, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) * 25.4, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) * 25.4, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) * 25.4, "0.###")

            ' Inch offsets grow by 25.4 when shown in millimetres, so they are clamped to each
            ' box's range.
            SetInRange(Me.nudX, Convert.ToDouble(Me.nudX.Value) * 25.4)
            SetInRange(Me.nudY, Convert.ToDouble(Me.nudY.Value) * 25.4)
            SetInRange(Me.nudWidth, Convert.ToDouble(Me.nudWidth.Value) * 25.4)
            SetInRange(Me.nudHeight, Convert.ToDouble(Me.nudHeight.Value) * 25.4)
        ElseIf Me.rdbCM.Checked Then
            txtAlbumW.Text = Format(AW / 10, "0.###")
            txtAlbumH.Text = Format(AH / 10, "0.###")

            If Me.txtX.TextLength > 0 Then Me.txtX.Text = Format(Val(Me.txtX.Text) * 2.54, "0.###")
            If Me.txtY.TextLength > 0 Then Me.txtY.Text = Format(Val(Me.txtY.Text) * 2.54, "0.###")
            If Me.txtWidth.TextLength > 0 Then Me.txtWidth.Text = Format(Val(Me.txtWidth.Text) * 2.54, "0.###")
            If Me.txtHeight.TextLength > 0 Then Me.txtHeight.Text = Format(Val(Me.txtHeight.Text) * 2.54, "0.###")

            SetInRange(Me.nudX, Convert.ToDouble(Me.nudX.Value) * 2.54)
            SetInRange(Me.nudY, Convert.ToDouble(Me.nudY.Value) * 2.54)
            SetInRange(Me.nudWidth, Convert.ToDouble(Me.nudWidth.Value) * 2.54)
            SetInRange(Me.nudHeight, Convert.ToDouble(Me.nudHeight.Value) * 2.54)
        End If
    End Sub

    ''' <summary>
    ''' Sets a box to the value, held within the box's Minimum and Maximum.
    ''' </summary>
    Private Sub SetInRange(ByVal box As NumericUpDown, ByVal value As Decimal)
        ' Applies the upper limit first and then the lower one: with a range of -1000 to 1000,
        ' 1500 becomes 1000 and -1200 becomes -1000.
        box.Value = Math.Max(box.Minimum, Math.Min(box.Maximum, value))
    End Sub

    ''' <summary>
    ''' Recolours all five boxes on any change, because the width and height checks also depend on X
    ''' and Y. Blue marks an empty box (its field is sent blank) and red marks an out-of-range
    ''' value.
    ''' </summary>
    Private Sub txtXYWidthHeightRotate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtX.TextChanged, txtY.TextChanged, txtWidth.TextChanged, txtHeight.TextChanged, txtRotate.TextChanged
        If Me.txtX.TextLength = 0 Then
            Me.txtX.BackColor = Color.Blue
        ElseIf Val(Me.txtX.Text) < 0 Then
            Me.txtX.BackColor = Color.Red
        Else : Me.txtX.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        If Me.txtY.TextLength = 0 Then
            Me.txtY.BackColor = Color.Blue
        ElseIf Val(Me.txtY.Text) < 0 Then
            Me.txtY.BackColor = Color.Red
        Else : Me.txtY.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        If Me.txtWidth.TextLength = 0 Then
            Me.txtWidth.BackColor = Color.Blue
        ElseIf Val(Me.txtX.Text) + Val(Me.txtWidth.Text) > Val(Me.txtAlbumW.Text) Then
            Me.txtWidth.BackColor = Color.Red
        Else : Me.txtWidth.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        If Me.txtHeight.TextLength = 0 Then
            Me.txtHeight.BackColor = Color.Blue
        ElseIf Val(Me.txtY.Text) + Val(Me.txtHeight.Text) > Val(Me.txtAlbumH.Text) Then
            Me.txtHeight.BackColor = Color.Red
        Else : Me.txtHeight.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        If Me.txtRotate.TextLength = 0 Then
            Me.txtRotate.BackColor = Color.Blue
        Else : Me.txtRotate.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

    End Sub

    Private Sub txtXYWidthHeigthCalcAnsMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCalcAns.MouseMove, txtX.MouseMove, txtY.MouseMove, txtWidth.MouseMove, txtHeight.MouseMove
        Dim sndr As TextBox
        sndr = CType(sender, TextBox)

        ' Dragging with the left button while Ctrl is held copies the box's text, which can be
        ' dropped into the adder or into another field.
        If e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.Control Then
            sndr.DoDragDrop(sndr.Text, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub txtXYWidthHeigthCalcDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtCalc.DragOver, txtX.DragOver, txtY.DragOver, txtWidth.DragOver, txtHeight.DragOver
        ' Every listed target accepts a drop as a copy, whatever data is offered.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub txtCalc_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtCalc.DragDrop
        With txtCalc
            ' Each dropped value is followed by "+", so repeated drops build a sum that
            ' txtCalc_TextChanged evaluates.
            .Text = .Text & (e.Data.GetData("System.String") & "+")
        End With
    End Sub

    Private Sub txtXYWidthHeigthDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtX.DragDrop, txtY.DragDrop, txtWidth.DragDrop, txtHeight.DragDrop
        Dim sndr As TextBox
        sndr = CType(sender, TextBox)

        ' A dropped value replaces the field's text, which in turn triggers the colour check.
        sndr.Text = e.Data.GetData("System.String")
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.txtCalc.Text = ""
        Me.txtCalcAns.Text = ""
    End Sub

    Private Sub txtCalc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalc.TextChanged
        Try
            Dim lstr() As String
            Dim ans As Single
            Dim i As Integer

            ' Splits the text on "+" and adds the pieces with Val. A trailing "+" leaves an empty
            ' last piece that counts as 0, so "10+5+" shows 15, and text with no leading number
            ' also counts as 0.
            lstr = Me.txtCalc.Text.Split("+")
            ans = 0
            For i = 0 To lstr.Length - 1
                ans = ans + Val(lstr(i))
            Next
            Me.txtCalcAns.Text = Format(ans, "0.###")
        Catch ex As Exception
            ' Any failure during the sum leaves the answer box empty.
            Me.txtCalcAns.Text = ""
        End Try
    End Sub

#Region " Declaration of Custom Events "
    ''' <summary>
    ''' X, Y, W, H and the rotation are millimetre strings, and an empty string means that field was
    ''' left blank. The offsets are always millimetre numbers as text.
    ''' </summary>
    Public Event TemplatesChangeBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, ByVal rotateAngle As String, ByVal dX As String, ByVal dY As String, ByVal dW As String, ByVal dH As String, ByVal dAngle As String)
#End Region
End Class
