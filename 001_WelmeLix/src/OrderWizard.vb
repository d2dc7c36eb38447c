' Declares one part of a partial Windows Forms form class: the controls it holds as Friend
' WithEvents fields, and the private fields that keep its state between calls. Because the class
' is partial, every other part of OrderWizard shares these fields, and a Handles clause in any
' part can bind to a control field declared here. The upload fields sit in their own region but
' belong to the same form instance as the rest.
Imports WelmeLix.Order
Imports Microsoft.Win32
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OrderWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers in any part of the class can attach with Handles
    ''' clauses. Assigning a new control to one of these fields moves the attached handlers to that
    ''' control.
    ''' </summary>
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblWarningField As System.Windows.Forms.Label
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtClientName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents pnlStep4 As System.Windows.Forms.Panel
    Friend WithEvents cmbShipping As System.Windows.Forms.ComboBox
    Friend WithEvents lblDiscount As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents lblTotalPrice As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents ltvOrders As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlStep5 As System.Windows.Forms.Panel
    Friend WithEvents lblFileOfFiles As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents lblCurUpload As System.Windows.Forms.Label
    Friend WithEvents prbCurUpload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTotalUpload As System.Windows.Forms.Label
    Friend WithEvents prbTotalUpload As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlStep7 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtNotes2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label

    ''' <summary>
    ''' Typed as Object, so any member use on it can only compile as a late-bound call that is
    ''' resolved at run time.
    ''' </summary>
    Private fp As Object
    ''' <summary>
    ''' Integer fields such as this one and pAdd start at 0. Reference fields such as ud and od
    ''' start as Nothing until some code assigns them.
    ''' </summary>
    Private index As Integer
    Private ud As ClientData
    Private od As OrderData
    Private pAdd As Integer
    ''' <summary>
    ''' Created along with the instance, so this list and m_itemList are never Nothing unless they
    ''' are replaced. ArrayList stores its items as Object, so readers must cast each element.
    ''' </summary>
    Private m_shippingList As New ArrayList
    Private m_itemList As New ArrayList
    Private ordrDetails As Order.OrderDetails
    ''' <summary>
    ''' Starts as False when the form is constructed.
    ''' </summary>
    Private cancelFlag As Boolean

#Region "   BackGround Task"

    ''' <summary>
    ''' These three start as 0, 0 and Nothing. Unlike m_itemList, uploadFiles has no New, so it must
    ''' be assigned before any item is read or added.
    ''' </summary>
    Private uploadIndex As Integer
    ''' <summary>
    ''' A Long, so it can hold 64-bit values beyond the Integer range of uploadIndex.
    ''' </summary>
    Private uploadOrder As Long
    Private uploadFiles As ArrayList

#End Region

End Class
