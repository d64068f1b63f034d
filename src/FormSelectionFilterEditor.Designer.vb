<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectionFilterEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            'forces them out of our private copy so won't be a copy any more
            _filterClassifications.Dispose()
            _filterLevels.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckedListBoxLevel = New System.Windows.Forms.CheckedListBox()
        Me.CheckedListBoxClassification = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.PanelWordsToolStrip = New System.Windows.Forms.Panel()
        Me.ToolStripLevels = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonLevelsSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLevelsDeselectAll = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStripClassifications = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonClassificationsSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonClassificationsDeselectAll = New System.Windows.Forms.ToolStripButton()
        Me.PanelWordsToolStrip.SuspendLayout()
        Me.ToolStripLevels.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStripClassifications.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckedListBoxLevel
        '
        Me.CheckedListBoxLevel.CheckOnClick = True
        Me.CheckedListBoxLevel.FormattingEnabled = True
        Me.CheckedListBoxLevel.Location = New System.Drawing.Point(12, 32)
        Me.CheckedListBoxLevel.Name = "CheckedListBoxLevel"
        Me.CheckedListBoxLevel.Size = New System.Drawing.Size(231, 259)
        Me.CheckedListBoxLevel.Sorted = True
        Me.CheckedListBoxLevel.TabIndex = 1
        '
        'CheckedListBoxClassification
        '
        Me.CheckedListBoxClassification.CheckOnClick = True
        Me.CheckedListBoxClassification.FormattingEnabled = True
        Me.CheckedListBoxClassification.Location = New System.Drawing.Point(263, 32)
        Me.CheckedListBoxClassification.Name = "CheckedListBoxClassification"
        Me.CheckedListBoxClassification.Size = New System.Drawing.Size(231, 259)
        Me.CheckedListBoxClassification.Sorted = True
        Me.CheckedListBoxClassification.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Level"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(260, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Classification"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(419, 310)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Location = New System.Drawing.Point(338, 310)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 4
        Me.ButtonOk.Text = "&OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'PanelWordsToolStrip
        '
        Me.PanelWordsToolStrip.Controls.Add(Me.ToolStripLevels)
        Me.PanelWordsToolStrip.Location = New System.Drawing.Point(188, 3)
        Me.PanelWordsToolStrip.Name = "PanelWordsToolStrip"
        Me.PanelWordsToolStrip.Size = New System.Drawing.Size(55, 26)
        Me.PanelWordsToolStrip.TabIndex = 10
        '
        'ToolStripLevels
        '
        Me.ToolStripLevels.AutoSize = False
        Me.ToolStripLevels.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripLevels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonLevelsSelectAll, Me.ToolStripButtonLevelsDeselectAll})
        Me.ToolStripLevels.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripLevels.Name = "ToolStripLevels"
        Me.ToolStripLevels.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.ToolStripLevels.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripLevels.Size = New System.Drawing.Size(55, 28)
        Me.ToolStripLevels.TabIndex = 0
        '
        'ToolStripButtonLevelsSelectAll
        '
        Me.ToolStripButtonLevelsSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLevelsSelectAll.Image = My.Resources.Resources.select_all
        Me.ToolStripButtonLevelsSelectAll.Name = "ToolStripButtonLevelsSelectAll"
        Me.ToolStripButtonLevelsSelectAll.Size = New System.Drawing.Size(23, 25)
        Me.ToolStripButtonLevelsSelectAll.Text = "Select All"
        Me.ToolStripButtonLevelsSelectAll.ToolTipText = "Select All"
        '
        'ToolStripButtonLevelsDeselectAll
        '
        Me.ToolStripButtonLevelsDeselectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLevelsDeselectAll.Image = My.Resources.Resources.unselect_all
        Me.ToolStripButtonLevelsDeselectAll.Name = "ToolStripButtonLevelsDeselectAll"
        Me.ToolStripButtonLevelsDeselectAll.Size = New System.Drawing.Size(23, 25)
        Me.ToolStripButtonLevelsDeselectAll.Text = "Deselect All"
        Me.ToolStripButtonLevelsDeselectAll.ToolTipText = "Deselect All"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStripClassifications)
        Me.Panel1.Location = New System.Drawing.Point(439, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(55, 26)
        Me.Panel1.TabIndex = 11
        '
        'ToolStripClassifications
        '
        Me.ToolStripClassifications.AutoSize = False
        Me.ToolStripClassifications.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripClassifications.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonClassificationsSelectAll, Me.ToolStripButtonClassificationsDeselectAll})
        Me.ToolStripClassifications.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripClassifications.Name = "ToolStripClassifications"
        Me.ToolStripClassifications.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.ToolStripClassifications.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripClassifications.Size = New System.Drawing.Size(55, 28)
        Me.ToolStripClassifications.TabIndex = 0
        '
        'ToolStripButtonClassificationsSelectAll
        '
        Me.ToolStripButtonClassificationsSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonClassificationsSelectAll.Image = My.Resources.Resources.select_all
        Me.ToolStripButtonClassificationsSelectAll.Name = "ToolStripButtonClassificationsSelectAll"
        Me.ToolStripButtonClassificationsSelectAll.Size = New System.Drawing.Size(23, 25)
        Me.ToolStripButtonClassificationsSelectAll.Text = "Select All"
        Me.ToolStripButtonClassificationsSelectAll.ToolTipText = "Select All"
        '
        'ToolStripButtonClassificationsDeselectAll
        '
        Me.ToolStripButtonClassificationsDeselectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonClassificationsDeselectAll.Image = My.Resources.Resources.unselect_all
        Me.ToolStripButtonClassificationsDeselectAll.Name = "ToolStripButtonClassificationsDeselectAll"
        Me.ToolStripButtonClassificationsDeselectAll.Size = New System.Drawing.Size(23, 25)
        Me.ToolStripButtonClassificationsDeselectAll.Text = "Deselect All"
        Me.ToolStripButtonClassificationsDeselectAll.ToolTipText = "Deselect All"
        '
        'FormSelectionFilterEditor
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(505, 346)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelWordsToolStrip)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckedListBoxClassification)
        Me.Controls.Add(Me.CheckedListBoxLevel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectionFilterEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Selection Filters"
        Me.PanelWordsToolStrip.ResumeLayout(False)
        Me.ToolStripLevels.ResumeLayout(False)
        Me.ToolStripLevels.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ToolStripClassifications.ResumeLayout(False)
        Me.ToolStripClassifications.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckedListBoxLevel As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBoxClassification As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents PanelWordsToolStrip As System.Windows.Forms.Panel
    Friend WithEvents ToolStripLevels As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonLevelsSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonLevelsDeselectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripClassifications As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonClassificationsSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonClassificationsDeselectAll As System.Windows.Forms.ToolStripButton
End Class
