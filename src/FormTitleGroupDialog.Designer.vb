<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTitleGroupDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then components.Dispose()

                _myTitleGroup.Dispose()
                _myTitleGroupProperties.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton
        Me.ButtonLoadDefault = New System.Windows.Forms.Button
        Me.CheckBoxMakeDefault = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PanelPropertyGrid = New System.Windows.Forms.Panel
        Me.PanelToolBar = New System.Windows.Forms.Panel
        Me.ToolStripOptions = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonExpandAll = New System.Windows.Forms.ToolStripButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PanelToolBar.SuspendLayout()
        Me.ToolStripOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(267, 536)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Location = New System.Drawing.Point(186, 536)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 4
        Me.ButtonOk.Text = "&OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonAll)
        Me.GroupBox1.Controls.Add(Me.RadioButtonActive)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 237)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 102)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply to"
        '
        'RadioButtonAll
        '
        Me.RadioButtonAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonAll.Location = New System.Drawing.Point(18, 45)
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.Size = New System.Drawing.Size(301, 45)
        Me.RadioButtonAll.TabIndex = 1
        Me.RadioButtonAll.Text = "All open &worksheets (does not overwrite text for title, epigraph, or instruction" & _
            "s)"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'RadioButtonActive
        '
        Me.RadioButtonActive.AutoSize = True
        Me.RadioButtonActive.Checked = True
        Me.RadioButtonActive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonActive.Location = New System.Drawing.Point(16, 24)
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.Size = New System.Drawing.Size(129, 17)
        Me.RadioButtonActive.TabIndex = 0
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.Text = "&Active worksheet only"
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'ButtonLoadDefault
        '
        Me.ButtonLoadDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonLoadDefault.Location = New System.Drawing.Point(12, 361)
        Me.ButtonLoadDefault.Name = "ButtonLoadDefault"
        Me.ButtonLoadDefault.Size = New System.Drawing.Size(115, 23)
        Me.ButtonLoadDefault.TabIndex = 2
        Me.ButtonLoadDefault.Text = "&Load Default"
        Me.ButtonLoadDefault.UseVisualStyleBackColor = True
        '
        'CheckBoxMakeDefault
        '
        Me.CheckBoxMakeDefault.AutoSize = True
        Me.CheckBoxMakeDefault.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxMakeDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxMakeDefault.Location = New System.Drawing.Point(69, 540)
        Me.CheckBoxMakeDefault.Name = "CheckBoxMakeDefault"
        Me.CheckBoxMakeDefault.Size = New System.Drawing.Size(88, 17)
        Me.CheckBoxMakeDefault.TabIndex = 3
        Me.CheckBoxMakeDefault.Text = "&Make default"
        Me.CheckBoxMakeDefault.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Controls.Add(Me.PictureBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Panel1.Size = New System.Drawing.Size(718, 216)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox
        '
        Me.PictureBox.BackColor = System.Drawing.Color.White
        Me.PictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(718, 215)
        Me.PictureBox.TabIndex = 18
        Me.PictureBox.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(356, 216)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(362, 358)
        Me.Panel2.TabIndex = 19
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.PanelPropertyGrid)
        Me.Panel3.Controls.Add(Me.PanelToolBar)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel3.Size = New System.Drawing.Size(361, 358)
        Me.Panel3.TabIndex = 0
        '
        'PanelPropertyGrid
        '
        Me.PanelPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelPropertyGrid.Location = New System.Drawing.Point(5, 26)
        Me.PanelPropertyGrid.Name = "PanelPropertyGrid"
        Me.PanelPropertyGrid.Size = New System.Drawing.Size(356, 332)
        Me.PanelPropertyGrid.TabIndex = 1
        '
        'PanelToolBar
        '
        Me.PanelToolBar.Controls.Add(Me.ToolStripOptions)
        Me.PanelToolBar.Controls.Add(Me.Label1)
        Me.PanelToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelToolBar.Location = New System.Drawing.Point(5, 0)
        Me.PanelToolBar.Name = "PanelToolBar"
        Me.PanelToolBar.Size = New System.Drawing.Size(356, 26)
        Me.PanelToolBar.TabIndex = 2
        '
        'ToolStripOptions
        '
        Me.ToolStripOptions.AutoSize = False
        Me.ToolStripOptions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonCollapseAll, Me.ToolStripButtonExpandAll})
        Me.ToolStripOptions.Location = New System.Drawing.Point(296, 0)
        Me.ToolStripOptions.Name = "ToolStripOptions"
        Me.ToolStripOptions.Padding = New System.Windows.Forms.Padding(5, 2, 0, 4)
        Me.ToolStripOptions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripOptions.Size = New System.Drawing.Size(60, 29)
        Me.ToolStripOptions.TabIndex = 32
        '
        'ToolStripButtonCollapseAll
        '
        Me.ToolStripButtonCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCollapseAll.Image = My.Resources.Resources.Collapse_All
        Me.ToolStripButtonCollapseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCollapseAll.Name = "ToolStripButtonCollapseAll"
        Me.ToolStripButtonCollapseAll.Size = New System.Drawing.Size(23, 20)
        Me.ToolStripButtonCollapseAll.Text = "Collapse All"
        '
        'ToolStripButtonExpandAll
        '
        Me.ToolStripButtonExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonExpandAll.Image = My.Resources.Resources.Expand_All
        Me.ToolStripButtonExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonExpandAll.Name = "ToolStripButtonExpandAll"
        Me.ToolStripButtonExpandAll.Size = New System.Drawing.Size(23, 20)
        Me.ToolStripButtonExpandAll.Text = "Expand All"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Options"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormTitleGroupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(718, 574)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButtonLoadDefault)
        Me.Controls.Add(Me.CheckBoxMakeDefault)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTitleGroupDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Title Group"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PanelToolBar.ResumeLayout(False)
        Me.ToolStripOptions.ResumeLayout(False)
        Me.ToolStripOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonLoadDefault As System.Windows.Forms.Button
    Friend WithEvents CheckBoxMakeDefault As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PanelPropertyGrid As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelToolBar As System.Windows.Forms.Panel
    Friend WithEvents ToolStripOptions As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonCollapseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonExpandAll As System.Windows.Forms.ToolStripButton
End Class
