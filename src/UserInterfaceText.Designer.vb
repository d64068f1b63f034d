Partial Class UserInterfaceText
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            If Me.MyPropertyGrid IsNot Nothing Then
                Me.MyPropertyGrid.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ButtonShowOptions As System.Windows.Forms.Button
    Friend WithEvents ListTextFiles As System.Windows.Forms.ListBox
    Friend WithEvents PanelCollectionsHeader As System.Windows.Forms.Panel
    Friend WithEvents LabelCollectionsTitle As System.Windows.Forms.Label
    Friend WithEvents PanelCollectionsToolStrip As System.Windows.Forms.Panel
    Friend WithEvents ToolStripCollections As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonCollection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditor As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelFilesHeaderDivider As System.Windows.Forms.Panel
    Friend WithEvents PanelSplitterLineLeft As System.Windows.Forms.Panel
    Friend WithEvents ButtonBottomMargin As System.Windows.Forms.Button
    Friend WithEvents PanelOptionsHeader As System.Windows.Forms.Panel
    Friend WithEvents Panel2ToolBar As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxSaveOptions As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1ToolBar As System.Windows.Forms.Panel
    Friend WithEvents ToolStripOptions As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonCollapseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanelOptionsHeaderDivider As System.Windows.Forms.Panel
    Friend WithEvents PanelOptionsTitle As System.Windows.Forms.Panel
    Friend WithEvents LabelOptions As System.Windows.Forms.Label
    Friend WithEvents ButtonHideOptions As System.Windows.Forms.Button
    Friend WithEvents ToolStripButtonRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelPropertyGrid As System.Windows.Forms.Panel
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PanelRight As System.Windows.Forms.Panel
    Friend WithEvents PanelLeft As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxPage As System.Windows.Forms.PictureBox
    Friend WithEvents PanelOptionsHidden As System.Windows.Forms.Panel
    Friend WithEvents SplitterRight As System.Windows.Forms.Splitter
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents SplitterHorizontal As System.Windows.Forms.Splitter
    Friend WithEvents PanelOptions As System.Windows.Forms.Panel
    Friend WithEvents PanelCollections As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserInterfaceText))
        Me.PanelRight = New System.Windows.Forms.Panel()
        Me.PanelCollections = New System.Windows.Forms.Panel()
        Me.ListTextFiles = New System.Windows.Forms.ListBox()
        Me.PanelFilesHeaderDivider = New System.Windows.Forms.Panel()
        Me.PanelCollectionsHeader = New System.Windows.Forms.Panel()
        Me.LabelCollectionsTitle = New System.Windows.Forms.Label()
        Me.PanelCollectionsToolStrip = New System.Windows.Forms.Panel()
        Me.ToolStripCollections = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonCollection = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditor = New System.Windows.Forms.ToolStripButton()
        Me.SplitterHorizontal = New System.Windows.Forms.Splitter()
        Me.PanelOptions = New System.Windows.Forms.Panel()
        Me.PanelPropertyGrid = New System.Windows.Forms.Panel()
        Me.PanelOptionsHeader = New System.Windows.Forms.Panel()
        Me.Panel2ToolBar = New System.Windows.Forms.Panel()
        Me.CheckBoxSaveOptions = New System.Windows.Forms.CheckBox()
        Me.Panel1ToolBar = New System.Windows.Forms.Panel()
        Me.ToolStripOptions = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonCollapseAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonExpandAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PanelOptionsHeaderDivider = New System.Windows.Forms.Panel()
        Me.PanelOptionsTitle = New System.Windows.Forms.Panel()
        Me.LabelOptions = New System.Windows.Forms.Label()
        Me.ButtonHideOptions = New System.Windows.Forms.Button()
        Me.PanelLeft = New System.Windows.Forms.Panel()
        Me.ButtonBottomMargin = New System.Windows.Forms.Button()
        Me.PictureBoxPage = New System.Windows.Forms.PictureBox()
        Me.SplitterRight = New System.Windows.Forms.Splitter()
        Me.PanelOptionsHidden = New System.Windows.Forms.Panel()
        Me.ButtonShowOptions = New System.Windows.Forms.Button()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelSplitterLineLeft = New System.Windows.Forms.Panel()
        Me.PanelRight.SuspendLayout()
        Me.PanelCollections.SuspendLayout()
        Me.PanelCollectionsHeader.SuspendLayout()
        Me.PanelCollectionsToolStrip.SuspendLayout()
        Me.ToolStripCollections.SuspendLayout()
        Me.PanelOptions.SuspendLayout()
        Me.PanelOptionsHeader.SuspendLayout()
        Me.Panel2ToolBar.SuspendLayout()
        Me.Panel1ToolBar.SuspendLayout()
        Me.ToolStripOptions.SuspendLayout()
        Me.PanelOptionsTitle.SuspendLayout()
        Me.PanelLeft.SuspendLayout()
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOptionsHidden.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelRight
        '
        Me.PanelRight.Controls.Add(Me.PanelCollections)
        Me.PanelRight.Controls.Add(Me.SplitterHorizontal)
        Me.PanelRight.Controls.Add(Me.PanelOptions)
        resources.ApplyResources(Me.PanelRight, "PanelRight")
        Me.PanelRight.Name = "PanelRight"
        '
        'PanelCollections
        '
        Me.PanelCollections.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelCollections.Controls.Add(Me.ListTextFiles)
        Me.PanelCollections.Controls.Add(Me.PanelFilesHeaderDivider)
        Me.PanelCollections.Controls.Add(Me.PanelCollectionsHeader)
        resources.ApplyResources(Me.PanelCollections, "PanelCollections")
        Me.PanelCollections.Name = "PanelCollections"
        '
        'ListTextFiles
        '
        Me.ListTextFiles.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListTextFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.ListTextFiles, "ListTextFiles")
        Me.ListTextFiles.Name = "ListTextFiles"
        Me.ListTextFiles.Sorted = True
        '
        'PanelFilesHeaderDivider
        '
        resources.ApplyResources(Me.PanelFilesHeaderDivider, "PanelFilesHeaderDivider")
        Me.PanelFilesHeaderDivider.Name = "PanelFilesHeaderDivider"
        '
        'PanelCollectionsHeader
        '
        Me.PanelCollectionsHeader.BackColor = System.Drawing.SystemColors.Control
        Me.PanelCollectionsHeader.Controls.Add(Me.LabelCollectionsTitle)
        Me.PanelCollectionsHeader.Controls.Add(Me.PanelCollectionsToolStrip)
        resources.ApplyResources(Me.PanelCollectionsHeader, "PanelCollectionsHeader")
        Me.PanelCollectionsHeader.Name = "PanelCollectionsHeader"
        '
        'LabelCollectionsTitle
        '
        Me.LabelCollectionsTitle.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelCollectionsTitle, "LabelCollectionsTitle")
        Me.LabelCollectionsTitle.Name = "LabelCollectionsTitle"
        '
        'PanelCollectionsToolStrip
        '
        Me.PanelCollectionsToolStrip.Controls.Add(Me.ToolStripCollections)
        resources.ApplyResources(Me.PanelCollectionsToolStrip, "PanelCollectionsToolStrip")
        Me.PanelCollectionsToolStrip.Name = "PanelCollectionsToolStrip"
        '
        'ToolStripCollections
        '
        resources.ApplyResources(Me.ToolStripCollections, "ToolStripCollections")
        Me.ToolStripCollections.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripCollections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonCollection, Me.ToolStripButtonRefresh, Me.ToolStripButtonDelete, Me.ToolStripButtonEditor})
        Me.ToolStripCollections.Name = "ToolStripCollections"
        Me.ToolStripCollections.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButtonCollection
        '
        Me.ToolStripButtonCollection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCollection.Image = My.Resources.Resources.Folder_Closed
        resources.ApplyResources(Me.ToolStripButtonCollection, "ToolStripButtonCollection")
        Me.ToolStripButtonCollection.Name = "ToolStripButtonCollection"
        '
        'ToolStripButtonRefresh
        '
        Me.ToolStripButtonRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRefresh.Image = My.Resources.Resources.Refresh16
        resources.ApplyResources(Me.ToolStripButtonRefresh, "ToolStripButtonRefresh")
        Me.ToolStripButtonRefresh.Name = "ToolStripButtonRefresh"
        '
        'ToolStripButtonDelete
        '
        Me.ToolStripButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDelete.Image = My.Resources.Resources.Delete
        resources.ApplyResources(Me.ToolStripButtonDelete, "ToolStripButtonDelete")
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        '
        'ToolStripButtonEditor
        '
        Me.ToolStripButtonEditor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditor.Image = My.Resources.Resources.dbTable_Edit16
        resources.ApplyResources(Me.ToolStripButtonEditor, "ToolStripButtonEditor")
        Me.ToolStripButtonEditor.Name = "ToolStripButtonEditor"
        '
        'SplitterHorizontal
        '
        Me.SplitterHorizontal.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.SplitterHorizontal, "SplitterHorizontal")
        Me.SplitterHorizontal.Name = "SplitterHorizontal"
        Me.SplitterHorizontal.TabStop = False
        '
        'PanelOptions
        '
        Me.PanelOptions.Controls.Add(Me.PanelPropertyGrid)
        Me.PanelOptions.Controls.Add(Me.PanelOptionsHeader)
        resources.ApplyResources(Me.PanelOptions, "PanelOptions")
        Me.PanelOptions.Name = "PanelOptions"
        '
        'PanelPropertyGrid
        '
        resources.ApplyResources(Me.PanelPropertyGrid, "PanelPropertyGrid")
        Me.PanelPropertyGrid.Name = "PanelPropertyGrid"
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
        'ToolTips
        '
        Me.ToolTips.IsBalloon = True
        '
        'PanelSplitterLineLeft
        '
        Me.PanelSplitterLineLeft.BackColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me.PanelSplitterLineLeft, "PanelSplitterLineLeft")
        Me.PanelSplitterLineLeft.Name = "PanelSplitterLineLeft"
        '
        'UserInterfaceText
        '
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.PanelSplitterLineLeft)
        Me.Controls.Add(Me.SplitterRight)
        Me.Controls.Add(Me.PanelRight)
        Me.Controls.Add(Me.PanelOptionsHidden)
        Me.Name = "UserInterfaceText"
        resources.ApplyResources(Me, "$this")
        Me.PanelRight.ResumeLayout(False)
        Me.PanelCollections.ResumeLayout(False)
        Me.PanelCollectionsHeader.ResumeLayout(False)
        Me.PanelCollectionsToolStrip.ResumeLayout(False)
        Me.ToolStripCollections.ResumeLayout(False)
        Me.ToolStripCollections.PerformLayout()
        Me.PanelOptions.ResumeLayout(False)
        Me.PanelOptionsHeader.ResumeLayout(False)
        Me.Panel2ToolBar.ResumeLayout(False)
        Me.Panel2ToolBar.PerformLayout()
        Me.Panel1ToolBar.ResumeLayout(False)
        Me.ToolStripOptions.ResumeLayout(False)
        Me.ToolStripOptions.PerformLayout()
        Me.PanelOptionsTitle.ResumeLayout(False)
        Me.PanelLeft.ResumeLayout(False)
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOptionsHidden.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
