<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserInterfaceMiscellaneous
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not MyPropertyGrid Is Nothing Then MyPropertyGrid.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    ' ReSharper disable NotAccessedField.Local
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelRight As System.Windows.Forms.Panel
    Friend WithEvents PanelOptionsHidden As System.Windows.Forms.Panel
    Friend WithEvents SplitterRight As System.Windows.Forms.Splitter
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserInterfaceMiscellaneous))
        Me.PanelRight = New System.Windows.Forms.Panel
        Me.PanelPropertyGrid = New System.Windows.Forms.Panel
        Me.SplitterRight = New System.Windows.Forms.Splitter
        Me.PanelOptionsHidden = New System.Windows.Forms.Panel
        Me.ButtonShowOptions = New System.Windows.Forms.Button
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelLeft = New System.Windows.Forms.Panel
        Me.ButtonBottomMargin = New System.Windows.Forms.Button
        Me.PictureBoxPage = New System.Windows.Forms.PictureBox
        Me.PanelSplitterLineLeft = New System.Windows.Forms.Panel
        Me.PanelOptionsHeader = New System.Windows.Forms.Panel
        Me.Panel2ToolBar = New System.Windows.Forms.Panel
        Me.CheckBoxSaveOptions = New System.Windows.Forms.CheckBox
        Me.Panel1ToolBar = New System.Windows.Forms.Panel
        Me.ToolStripOptions = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonExpandAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PanelOptionsHeaderDivider = New System.Windows.Forms.Panel
        Me.PanelOptionsTitle = New System.Windows.Forms.Panel
        Me.LabelOptions = New System.Windows.Forms.Label
        Me.ButtonHideOptions = New System.Windows.Forms.Button
        Me.PanelRight.SuspendLayout()
        Me.PanelOptionsHidden.SuspendLayout()
        Me.PanelLeft.SuspendLayout()
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOptionsHeader.SuspendLayout()
        Me.Panel2ToolBar.SuspendLayout()
        Me.Panel1ToolBar.SuspendLayout()
        Me.ToolStripOptions.SuspendLayout()
        Me.PanelOptionsTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelRight
        '
        Me.PanelRight.Controls.Add(Me.PanelPropertyGrid)
        Me.PanelRight.Controls.Add(Me.PanelOptionsHeader)
        resources.ApplyResources(Me.PanelRight, "PanelRight")
        Me.PanelRight.Name = "PanelRight"
        '
        'PanelPropertyGrid
        '
        Me.PanelPropertyGrid.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PanelPropertyGrid, "PanelPropertyGrid")
        Me.PanelPropertyGrid.Name = "PanelPropertyGrid"
        '
        'SplitterRight
        '
        Me.SplitterRight.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.SplitterRight, "SplitterRight")
        Me.SplitterRight.Name = "SplitterRight"
        Me.SplitterRight.TabStop = False
        '
        'PanelOptionsHidden
        '
        Me.PanelOptionsHidden.BackColor = System.Drawing.SystemColors.Control
        Me.PanelOptionsHidden.Controls.Add(Me.ButtonShowOptions)
        resources.ApplyResources(Me.PanelOptionsHidden, "PanelOptionsHidden")
        Me.PanelOptionsHidden.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PanelOptionsHidden.Name = "PanelOptionsHidden"
        '
        'ButtonShowOptions
        '
        Me.ButtonShowOptions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonShowOptions, "ButtonShowOptions")
        Me.ButtonShowOptions.FlatAppearance.BorderSize = 0
        Me.ButtonShowOptions.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonShowOptions.Image = My.Resources.Resources.ArrowLeft
        Me.ButtonShowOptions.Name = "ButtonShowOptions"
        Me.ToolTips.SetToolTip(Me.ButtonShowOptions, resources.GetString("ButtonShowOptions.ToolTip"))
        Me.ButtonShowOptions.UseVisualStyleBackColor = False
        '
        'PanelLeft
        '
        resources.ApplyResources(Me.PanelLeft, "PanelLeft")
        Me.PanelLeft.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PanelLeft.Controls.Add(Me.ButtonBottomMargin)
        Me.PanelLeft.Controls.Add(Me.PictureBoxPage)
        Me.PanelLeft.Name = "PanelLeft"
        '
        'ButtonBottomMargin
        '
        resources.ApplyResources(Me.ButtonBottomMargin, "ButtonBottomMargin")
        Me.ButtonBottomMargin.Name = "ButtonBottomMargin"
        Me.ButtonBottomMargin.TabStop = False
        Me.ButtonBottomMargin.UseVisualStyleBackColor = True
        '
        'PictureBoxPage
        '
        Me.PictureBoxPage.BackColor = System.Drawing.Color.White
        Me.PictureBoxPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBoxPage, "PictureBoxPage")
        Me.PictureBoxPage.Name = "PictureBoxPage"
        Me.PictureBoxPage.TabStop = False
        '
        'PanelSplitterLineLeft
        '
        Me.PanelSplitterLineLeft.BackColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me.PanelSplitterLineLeft, "PanelSplitterLineLeft")
        Me.PanelSplitterLineLeft.Name = "PanelSplitterLineLeft"
        '
        'PanelOptionsHeader
        '
        Me.PanelOptionsHeader.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelOptionsHeader.Controls.Add(Me.Panel2ToolBar)
        Me.PanelOptionsHeader.Controls.Add(Me.Panel1ToolBar)
        Me.PanelOptionsHeader.Controls.Add(Me.PanelOptionsHeaderDivider)
        Me.PanelOptionsHeader.Controls.Add(Me.PanelOptionsTitle)
        resources.ApplyResources(Me.PanelOptionsHeader, "PanelOptionsHeader")
        Me.PanelOptionsHeader.Name = "PanelOptionsHeader"
        '
        'Panel2ToolBar
        '
        Me.Panel2ToolBar.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2ToolBar.Controls.Add(Me.CheckBoxSaveOptions)
        resources.ApplyResources(Me.Panel2ToolBar, "Panel2ToolBar")
        Me.Panel2ToolBar.Name = "Panel2ToolBar"
        '
        'CheckBoxSaveOptions
        '
        resources.ApplyResources(Me.CheckBoxSaveOptions, "CheckBoxSaveOptions")
        Me.CheckBoxSaveOptions.Checked = True
        Me.CheckBoxSaveOptions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSaveOptions.Name = "CheckBoxSaveOptions"
        Me.CheckBoxSaveOptions.UseVisualStyleBackColor = True
        '
        'Panel1ToolBar
        '
        Me.Panel1ToolBar.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1ToolBar.Controls.Add(Me.ToolStripOptions)
        resources.ApplyResources(Me.Panel1ToolBar, "Panel1ToolBar")
        Me.Panel1ToolBar.Name = "Panel1ToolBar"
        '
        'ToolStripOptions
        '
        resources.ApplyResources(Me.ToolStripOptions, "ToolStripOptions")
        Me.ToolStripOptions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonCollapseAll, Me.ToolStripButtonExpandAll, Me.ToolStripSeparator1})
        Me.ToolStripOptions.Name = "ToolStripOptions"
        Me.ToolStripOptions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButtonCollapseAll
        '
        Me.ToolStripButtonCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCollapseAll.Image = My.Resources.Resources.Collapse_All
        resources.ApplyResources(Me.ToolStripButtonCollapseAll, "ToolStripButtonCollapseAll")
        Me.ToolStripButtonCollapseAll.Name = "ToolStripButtonCollapseAll"
        '
        'ToolStripButtonExpandAll
        '
        Me.ToolStripButtonExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonExpandAll.Image = My.Resources.Resources.Expand_All
        resources.ApplyResources(Me.ToolStripButtonExpandAll, "ToolStripButtonExpandAll")
        Me.ToolStripButtonExpandAll.Name = "ToolStripButtonExpandAll"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'PanelOptionsHeaderDivider
        '
        Me.PanelOptionsHeaderDivider.BackColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me.PanelOptionsHeaderDivider, "PanelOptionsHeaderDivider")
        Me.PanelOptionsHeaderDivider.Name = "PanelOptionsHeaderDivider"
        '
        'PanelOptionsTitle
        '
        Me.PanelOptionsTitle.BackColor = System.Drawing.SystemColors.Control
        Me.PanelOptionsTitle.Controls.Add(Me.LabelOptions)
        Me.PanelOptionsTitle.Controls.Add(Me.ButtonHideOptions)
        resources.ApplyResources(Me.PanelOptionsTitle, "PanelOptionsTitle")
        Me.PanelOptionsTitle.Name = "PanelOptionsTitle"
        '
        'LabelOptions
        '
        Me.LabelOptions.AutoEllipsis = True
        Me.LabelOptions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelOptions, "LabelOptions")
        Me.LabelOptions.Name = "LabelOptions"
        '
        'ButtonHideOptions
        '
        Me.ButtonHideOptions.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonHideOptions, "ButtonHideOptions")
        Me.ButtonHideOptions.FlatAppearance.BorderSize = 0
        Me.ButtonHideOptions.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonHideOptions.Image = My.Resources.Resources.ArrowRight
        Me.ButtonHideOptions.Name = "ButtonHideOptions"
        Me.ToolTips.SetToolTip(Me.ButtonHideOptions, resources.GetString("ButtonHideOptions.ToolTip"))
        Me.ButtonHideOptions.UseVisualStyleBackColor = False
        '
        'UserInterfaceMiscellaneous
        '
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.PanelSplitterLineLeft)
        Me.Controls.Add(Me.SplitterRight)
        Me.Controls.Add(Me.PanelRight)
        Me.Controls.Add(Me.PanelOptionsHidden)
        Me.Name = "UserInterfaceMiscellaneous"
        resources.ApplyResources(Me, "$this")
        Me.PanelRight.ResumeLayout(False)
        Me.PanelOptionsHidden.ResumeLayout(False)
        Me.PanelLeft.ResumeLayout(False)
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOptionsHeader.ResumeLayout(False)
        Me.Panel2ToolBar.ResumeLayout(False)
        Me.Panel2ToolBar.PerformLayout()
        Me.Panel1ToolBar.ResumeLayout(False)
        Me.ToolStripOptions.ResumeLayout(False)
        Me.ToolStripOptions.PerformLayout()
        Me.PanelOptionsTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents MyPropertyGrid As New MyPropertyGrid
    Friend WithEvents PanelLeft As Panel
    Friend WithEvents PictureBoxPage As PictureBox
    Friend WithEvents PanelPropertyGrid As Panel
    Friend WithEvents PanelSplitterLineLeft As Panel
    Friend WithEvents ButtonBottomMargin As Button
    Friend WithEvents PanelOptionsHeader As Panel
    Friend WithEvents Panel2ToolBar As Panel
    Friend WithEvents CheckBoxSaveOptions As CheckBox
    Friend WithEvents Panel1ToolBar As Panel
    Friend WithEvents ToolStripOptions As ToolStrip
    Friend WithEvents ToolStripButtonCollapseAll As ToolStripButton
    Friend WithEvents ToolStripButtonExpandAll As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents PanelOptionsHeaderDivider As Panel
    Friend WithEvents PanelOptionsTitle As Panel
    Friend WithEvents LabelOptions As Label
    Friend WithEvents ButtonHideOptions As Button
    Friend WithEvents ButtonShowOptions As Button

End Class
