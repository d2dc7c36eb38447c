Partial Class CardsFrm
    Inherits WelmeLix.BaseFrm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MIViewToolbars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewToolbarTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewToolbarText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewToolbarPaint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MIEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIEditAlbumProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewFirstPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewLastPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewShowRuler As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewSnapToRuler As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MIViewBleed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewBleedIndigo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewBleedPhoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIViewBleedNotSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MIEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIEditAlbumProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewFirstPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLastPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIViewShowRuler = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewSnapToRuler = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewBleed = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewBleedNotSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIViewBleedIndigo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewBleedPhoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIViewToolbars = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewToolbarTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewToolbarText = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewToolbarPaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIEdit, Me.MIView})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(656, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'MIEdit
        '
        Me.MIEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIEditAlbumProperties})
        Me.MIEdit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIEdit.MergeIndex = 1
        Me.MIEdit.Name = "MIEdit"
        Me.MIEdit.Size = New System.Drawing.Size(37, 20)
        Me.MIEdit.Text = "Edit"
        '
        'MIEditAlbumProperties
        '
        Me.MIEditAlbumProperties.MergeIndex = 0
        Me.MIEditAlbumProperties.Name = "MIEditAlbumProperties"
        Me.MIEditAlbumProperties.Size = New System.Drawing.Size(167, 22)
        Me.MIEditAlbumProperties.Text = "Album Properties..."
        '
        'MIView
        '
        Me.MIView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIViewFirstPage, Me.MIViewLastPage, Me.ToolStripMenuItem5, Me.MIViewShowRuler, Me.MIViewSnapToRuler, Me.MIViewGrid, Me.MIViewBleed, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.MIViewToolbars})
        Me.MIView.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MIView.MergeIndex = 2
        Me.MIView.Name = "MIView"
        Me.MIView.Size = New System.Drawing.Size(41, 20)
        Me.MIView.Text = "View"
        '
        'MIViewFirstPage
        '
        Me.MIViewFirstPage.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewFirstPage.MergeIndex = 0
        Me.MIViewFirstPage.Name = "MIViewFirstPage"
        Me.MIViewFirstPage.Size = New System.Drawing.Size(148, 22)
        Me.MIViewFirstPage.Text = "First Page"
        '
        'MIViewLastPage
        '
        Me.MIViewLastPage.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewLastPage.MergeIndex = 1
        Me.MIViewLastPage.Name = "MIViewLastPage"
        Me.MIViewLastPage.Size = New System.Drawing.Size(148, 22)
        Me.MIViewLastPage.Text = "Last Page"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem5.MergeIndex = 4
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(145, 6)
        '
        'MIViewShowRuler
        '
        Me.MIViewShowRuler.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewShowRuler.MergeIndex = 5
        Me.MIViewShowRuler.Name = "MIViewShowRuler"
        Me.MIViewShowRuler.Size = New System.Drawing.Size(148, 22)
        Me.MIViewShowRuler.Text = "Show Ruler"
        '
        'MIViewSnapToRuler
        '
        Me.MIViewSnapToRuler.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewSnapToRuler.MergeIndex = 6
        Me.MIViewSnapToRuler.Name = "MIViewSnapToRuler"
        Me.MIViewSnapToRuler.Size = New System.Drawing.Size(148, 22)
        Me.MIViewSnapToRuler.Text = "Snap To Guides"
        '
        'MIViewGrid
        '
        Me.MIViewGrid.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewGrid.MergeIndex = 7
        Me.MIViewGrid.Name = "MIViewGrid"
        Me.MIViewGrid.Size = New System.Drawing.Size(148, 22)
        Me.MIViewGrid.Text = "Grid"
        '
        'MIViewBleed
        '
        Me.MIViewBleed.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIViewBleedNotSet, Me.ToolStripMenuItem1, Me.MIViewBleedIndigo, Me.MIViewBleedPhoto})
        Me.MIViewBleed.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewBleed.MergeIndex = 8
        Me.MIViewBleed.Name = "MIViewBleed"
        Me.MIViewBleed.Size = New System.Drawing.Size(148, 22)
        Me.MIViewBleed.Text = "Bleed"
        '
        'MIViewBleedNotSet
        '
        Me.MIViewBleedNotSet.Name = "MIViewBleedNotSet"
        Me.MIViewBleedNotSet.Size = New System.Drawing.Size(110, 22)
        Me.MIViewBleedNotSet.Text = "Not Set"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(107, 6)
        '
        'MIViewBleedIndigo
        '
        Me.MIViewBleedIndigo.Name = "MIViewBleedIndigo"
        Me.MIViewBleedIndigo.Size = New System.Drawing.Size(110, 22)
        Me.MIViewBleedIndigo.Text = "Indigo"
        '
        'MIViewBleedPhoto
        '
        Me.MIViewBleedPhoto.Name = "MIViewBleedPhoto"
        Me.MIViewBleedPhoto.Size = New System.Drawing.Size(110, 22)
        Me.MIViewBleedPhoto.Text = "Photo"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem6.MergeIndex = 9
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(145, 6)
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem7.MergeIndex = 98
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(145, 6)
        '
        'MIViewToolbars
        '
        Me.MIViewToolbars.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIViewToolbarTemplate, Me.MIViewToolbarText, Me.MIViewToolbarPaint})
        Me.MIViewToolbars.MergeIndex = 99
        Me.MIViewToolbars.Name = "MIViewToolbars"
        Me.MIViewToolbars.Size = New System.Drawing.Size(148, 22)
        Me.MIViewToolbars.Text = "Toolbars"
        '
        'MIViewToolbarTemplate
        '
        Me.MIViewToolbarTemplate.Name = "MIViewToolbarTemplate"
        Me.MIViewToolbarTemplate.Size = New System.Drawing.Size(157, 22)
        Me.MIViewToolbarTemplate.Text = "Template Toolbar"
        '
        'MIViewToolbarText
        '
        Me.MIViewToolbarText.Name = "MIViewToolbarText"
        Me.MIViewToolbarText.Size = New System.Drawing.Size(157, 22)
        Me.MIViewToolbarText.Text = "Text Toolbar"
        '
        'MIViewToolbarPaint
        '
        Me.MIViewToolbarPaint.Name = "MIViewToolbarPaint"
        Me.MIViewToolbarPaint.Size = New System.Drawing.Size(157, 22)
        Me.MIViewToolbarPaint.Text = "Paint Toolbar"
        '
        'CardsFrm
        '
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(656, 306)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "CardsFrm"
        Me.Text = "Card"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
