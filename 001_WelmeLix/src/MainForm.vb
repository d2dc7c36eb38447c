Imports PdfSharp.Pdf
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Management
Imports System.Security.Cryptography
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, any Handles clause in MainForm is tied to
    ''' whatever instance the field holds; assigning a new control moves those handlers to it, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents TBPagesDeletePageEmpty As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents TBTemplates As ToolStripButton
    Friend WithEvents TBBackgrounds As ToolStripButton
    Friend WithEvents TBForegrounds As ToolStripButton
    Friend WithEvents TBLayouts As ToolStripButton
    Friend WithEvents TBThumbnailsDown As ToolStripDropDownButton
    Friend WithEvents TBThumbnailsRefresh As ToolStripMenuItem
    Friend WithEvents TBThumbnails As ToolStripButton
    Friend WithEvents TBEffects As ToolStripButton
    Friend WithEvents TBOrganizer As ToolStripButton
    Friend WithEvents TBTablet As ToolStripButton
    ''' <summary>
    ''' With a FolderBrowserDialog, SelectedPath is only meaningful after ShowDialog returns
    ''' DialogResult.OK.
    ''' </summary>
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripMenuItem
    Friend WithEvents TBOrder As ToolStripButton
    Friend WithEvents TBCreateForegrounds As ToolStripButton
    Friend WithEvents MIFileOrder As ToolStripMenuItem
    Friend WithEvents MIHelpDAPHomePage As ToolStripMenuItem
    ''' <summary>
    ''' When nothing is chosen in a ToolStripComboBox, SelectedIndex is -1 and SelectedItem is
    ''' Nothing, so readers of this box and cmbForegGroup must allow for that case.
    ''' </summary>
    Friend WithEvents cmbTemplatesGroup As ToolStripComboBox
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents cmbForegGroup As ToolStripComboBox
    Friend WithEvents lblInitialize As Label
    Friend WithEvents TSDesigner As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmbOptions As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CheckForUpdatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AccountToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UpdateDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MyOrdersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogoutToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' A class-level Dim is Private, so this field and those below can be reached only from code
    ''' inside MainForm, including its other partial declarations.
    ''' </summary>
    Dim ttb As TemplateToolBar   ' Toolbar form to show the templates
    ''' <summary>
    ''' These form and helper references are Nothing until assigned, so any use before then throws
    ''' NullReferenceException.
    ''' </summary>
    Dim textTB As TextToolbarForm
    ''' <summary>
    ''' These fields lack WithEvents, so Handles clauses cannot bind to their events; any handlers
    ''' must be attached with AddHandler and removed with RemoveHandler when an instance is
    ''' replaced.
    ''' </summary>
    Dim paintTB As PaintToolForm
    Dim splashDlg As Splash
    Dim instanceFlipPages As FlipPagesFrm
    Dim slipInDesigner As SlipInDesigner
    Dim appUpdate As AppVersionUpdaterDialog
    Dim bckRunner As BackgroundRunner
    Dim ordrDetails As Order.OrderDetails

End Class
