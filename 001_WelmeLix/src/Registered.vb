Option Compare Text

''' <summary>
''' Registration dialog with two ways in. When chkOpen is checked, a license file is read. Otherwise
''' the entered code and serial are checked online through MYSQLDBConnection.CheckUser. A result of
''' 1 swaps to the contact-data step, and 2 activates directly. Every success path ends in WriteReg,
''' which stores the MainInit registration fields.
''' </summary>
Public Class Registered

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        modTranslate.TranslateAllComponents(Me, Nothing)
    End Sub

    ''' <summary>
    ''' The second-step group and button start hidden and are moved onto the first step's group and
    ''' button. btnOk_Click can then swap them in place.
    ''' </summary>
    Private Sub Registered_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grpFillData.Visible = False
        grpFillData.Location = grpRegistration.Location
        btnOk1.Visible = False
        btnOk1.Location = btnOk.Location
        Me.Text = Me.Text & "  -  " & Module1.GetS()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' The code is the four boxes joined together. btnOk is only enabled when each box holds 5
        ' characters, so the code is normally 20 characters.
        Dim RegistrationCode As String = txtCode1.Text & txtCode2.Text & txtCode3.Text & txtCode4.Text
        Dim ret As Integer

        If chkOpen.Checked Then

            If Not System.IO.File.Exists(txtBrowse.Text) Then
                MsgBox(TRE("The program can't find the file") + vbCrLf + txtBrowse.Text, MsgBoxStyle.Exclamation, "Photo Room designer")
                Me.Close()
                Exit Sub
            End If

            ' Only the first line of the file is read and decoded. The reader is closed before
            ' parsing.
            Dim SR As IO.StreamReader = New IO.StreamReader(txtBrowse.Text)
            Dim Line As String = DeCodeUTF32(SR.ReadLine)
            SR.Close()

            Dim RegFields() As String = Line.Split(ChrW(1))
            Dim Found As Boolean

            ' The file is accepted only with exactly 8 ChrW(1)-separated fields whose first field
            ' matches GetS(). Under Option Compare Text that match ignores case. Fields 6 and 7
            ' are never read.
            Found = RegFields.Length = 8
            Found = Found AndAlso RegFields(0) = Module1.GetS

            If Found Then
                MainInit.RegistrationSerialNumber = RegFields(1).Trim
                MainInit.RegistrationName = RegFields(2).Trim
                MainInit.RegistrationCompany = RegFields(3).Trim
                ' The file holds the region at index 4 and the time at index 5. WriteReg writes
                ' them in the opposite order.
                MainInit.SoftwareRegionID = RegFields(4).Trim
                MainInit.RegistrationTime = RegFields(5).Trim

                WriteReg()
                MsgBox(TRE("Registration Successful!"), MsgBoxStyle.Information, "Photo Room designer")
            Else
                MsgBox(TRE("Bad Registered File!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            End If
            ' The form closes whether or not the file was accepted, so the online check never runs
            ' in file mode.
            Me.Close()
            Exit Sub
        End If

        ' The database name, user and password come from the form's Tag and MainForm.Tag. These
        ' must be set before this button is used.
        Dim DBC As New MYSQLDBConnection
        DBC.Server = "sql.registration.example"
        DBC.Database = Me.Tag
        DBC.UserID = Me.Tag
        DBC.Password = MainForm.Tag
        Me.Cursor = Cursors.AppStarting
        ret = DBC.CheckUser(RegistrationCode, txtSerial.Text, GetS())
        Me.Cursor = Cursors.Arrow

        ' Only 1 and 2 lead anywhere. Any other result closes the form without a message from this
        ' code.
        Select Case ret
            Case 1
                grpRegistration.Visible = False
                grpFillData.Visible = True

                btnOk.Visible = False
                btnOk1.Visible = True

            Case 2
                Activation()
                Me.Close()

            Case Else
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' The form closes after gr whatever the server answered.
    ''' </summary>
    Private Sub btnOk1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk1.Click
        gr()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fields are joined with ChrW(1), each followed by one. The order is a fixed leading field,
    ''' then serial, name, company, time and region. The result is passed through EnCode, wrapped in
    ''' braces and saved as the key's default value. CreateSubKey opens the key if it already
    ''' exists.
    ''' </summary>
    Private Sub WriteReg()

        Dim strWriteRegistered As String
        Dim keyHKCUCommandButtons As Microsoft.Win32.RegistryKey
        keyHKCUCommandButtons = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("TIME.TIMEFactor1\CLID")

        strWriteRegistered = "{" & EnCode("EinOdMilvado" & ChrW(1) & MainInit.RegistrationSerialNumber & ChrW(1) & MainInit.RegistrationName & ChrW(1) & MainInit.RegistrationCompany & ChrW(1) & _
        MainInit.RegistrationTime.Trim() & ChrW(1) & MainInit.SoftwareRegionID.Trim() & ChrW(1)) & "}"
        keyHKCUCommandButtons.SetValue("", strWriteRegistered)
        keyHKCUCommandButtons.Close()

    End Sub

    ''' <summary>
    ''' Sends the typed contact data plus MainInit's time, AlbumVersion and region. Only a result of
    ''' -1 counts as success. In that case serial, name and company are taken from the boxes, while
    ''' time and region keep their MainInit values. Any other result ends silently.
    ''' </summary>
    Private Sub gr()

        Dim DBC As New MYSQLDBConnection
        Dim ret As Integer
        Dim RegistrationCode As String = txtCode1.Text & txtCode2.Text & txtCode3.Text & txtCode4.Text

        DBC.Server = "sql.registration.example"
        DBC.Database = Me.Tag
        DBC.UserID = Me.Tag
        DBC.Password = "<db-password>"
        Me.Cursor = Cursors.AppStarting
        ret = CInt(DBC.Registration(RegistrationCode, txtSerial.Text, txtName.Text, txtCompany.Text, txtEmail.Text, txtPhone.Text, MainInit.RegistrationTime, GetS(), MainInit.AlbumVersion, MainInit.SoftwareRegionID))
        Me.Cursor = Cursors.Arrow

        If ret = -1 Then

            MainInit.RegistrationSerialNumber = txtSerial.Text.Trim
            MainInit.RegistrationName = txtName.Text.Trim
            MainInit.RegistrationCompany = txtCompany.Text.Trim


            WriteReg()
            MsgBox(TRE("Registration Successful!"), MsgBoxStyle.Information, "Photo Room designer")

        End If

    End Sub

    ''' <summary>
    ''' Writes MainInit as it already stands; nothing is read from the text boxes here.
    ''' </summary>
    Private Sub Activation()

        WriteReg()
        MsgBox(TRE("Activation Successful!"), MsgBoxStyle.Information, "Photo Room designer")

    End Sub

    ''' <summary>
    ''' One handler serves all nine boxes. It moves focus to the next code box once one reaches 5
    ''' characters; txtCode4 has no next box. Any edit recomputes both buttons.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode4.TextChanged, txtCode2.TextChanged, txtCode1.TextChanged, txtCode3.TextChanged, txtSerial.TextChanged, txtEmail.TextChanged, txtPhone.TextChanged, txtName.TextChanged, txtCompany.TextChanged

        Dim txt As TextBox = CType(sender, TextBox)
        If txt.Text.Length = 5 Then
            Select Case txt.Name
                Case "txtCode1"
                    txtCode2.Select()
                Case "txtCode2"
                    txtCode3.Select()
                Case "txtCode3"
                    txtCode4.Select()
            End Select
        End If

        ' The plain And evaluates every test. The serial only needs to be non-empty.
        btnOk.Enabled = 5 = txtCode1.Text.Length And 5 = txtCode2.Text.Length And 5 = txtCode3.Text.Length And 5 = txtCode4.Text.Length And txtSerial.Text.Length > 0
        If chkOpen.Checked Then
            btnOk.Enabled = btnOk.Enabled And System.IO.File.Exists(txtBrowse.Text)
        End If

        ' Name and company need at least 3 characters, email and phone at least 6.
        btnOk1.Enabled = txtName.Text.Length > 2 And txtCompany.Text.Length > 2 And txtEmail.Text.Length > 5 And txtPhone.Text.Length > 5

    End Sub


    ''' <summary>
    ''' Switching modes clears the chosen path. In file mode btnOk then stays disabled until
    ''' btnBrowse picks an existing file.
    ''' </summary>
    Private Sub chkOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOpen.CheckedChanged
        pnlReg.Enabled = Not chkOpen.Checked
        pnlOpen.Enabled = chkOpen.Checked
        txtBrowse.Text = ""

        If chkOpen.Checked Then
            btnOk.Enabled = False
        Else
            btnOk.Enabled = 5 = txtCode1.Text.Length And 5 = txtCode2.Text.Length And 5 = txtCode3.Text.Length And 5 = txtCode4.Text.Length And txtSerial.Text.Length > 0
        End If

    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        OFD.Title = TRE("Open")
        OFD.Filter = "Registered files (*.lic)|*.lic"

        If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtBrowse.Text = OFD.FileName
            ' Only the file's existence decides here, because file mode does not use the code
            ' boxes.
            btnOk.Enabled = System.IO.File.Exists(txtBrowse.Text)
        End If
    End Sub


End Class
