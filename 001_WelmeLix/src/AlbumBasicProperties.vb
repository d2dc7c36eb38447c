''' <summary>
''' A tool window that is hidden, not destroyed, when the user closes it. It remembers its screen
''' position between runs through the VB registry settings store. It hosts a SlipInDesigner control
''' that is handed in once from outside.
''' </summary>
Public Class AlbumBasicProperties

    Private SlipInDesigner1 As SlipInDesigner


    Private Sub AlbumBasicProperties_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling the close keeps this form instance alive so it can be shown again, and any
        ' error while saving the position is swallowed.
        e.Cancel = True
        Me.Visible = False

        Try
            SaveSetting("CalvezaPro", "Config", "AlbumBasicPropertiesLeft", Me.Left)
            SaveSetting("CalvezaPro", "Config", "AlbumBasicPropertiesTop", Me.Top)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AlbumBasicProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim LeftPos As Integer = GetSetting("CalvezaPro", "Config", "AlbumBasicPropertiesLeft", "0")
            Dim TopPos As Integer = GetSetting("CalvezaPro", "Config", "AlbumBasicPropertiesTop", "0")
            ' The default is 0 when nothing is stored, so 0 or a negative value leaves the
            ' designer position in place; a window saved exactly at 0 is not moved there.
            If LeftPos > 0 Then
                Me.Left = LeftPos
            End If
            If TopPos > 0 Then
                Me.Top = TopPos
            End If
        Catch ex As Exception

        End Try
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub SetSlipInDesigner(slipInDesigner As SlipInDesigner)
        If slipInDesigner IsNot Nothing Then
            ' Only the first non-null designer is attached and later calls are ignored, so the
            ' control is never added to the form twice.
            If Me.SlipInDesigner1 Is Nothing Then
                Me.SlipInDesigner1 = slipInDesigner
                ' SlipInDesigner1
                Me.SlipInDesigner1.Font = New System.Drawing.Font("Arial", 9.0!)
                Me.SlipInDesigner1.Location = New System.Drawing.Point(0, 3)
                Me.SlipInDesigner1.Name = "SlipInDesigner1"
                Me.SlipInDesigner1.RightToLeft = System.Windows.Forms.RightToLeft.No
                Me.SlipInDesigner1.Size = New System.Drawing.Size(594, 55)
                Me.SlipInDesigner1.TabIndex = 1

                Me.Controls.Add(SlipInDesigner1)

            End If
        End If

    End Sub
End Class
