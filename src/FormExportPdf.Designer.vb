<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormExportPdf
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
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
        Me.LabelExport = New System.Windows.Forms.Label()
        Me.CheckBoxWorksheet = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKey = New System.Windows.Forms.CheckBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelExport
        '
        Me.LabelExport.AutoSize = True
        Me.LabelExport.Location = New System.Drawing.Point(12, 12)
        Me.LabelExport.Name = "LabelExport"
        Me.LabelExport.Size = New System.Drawing.Size(93, 13)
        Me.LabelExport.TabIndex = 0
        Me.LabelExport.Text = "Export to PDF files:"
        '
        'CheckBoxWorksheet
        '
        Me.CheckBoxWorksheet.AutoSize = True
        Me.CheckBoxWorksheet.Checked = True
        Me.CheckBoxWorksheet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxWorksheet.Location = New System.Drawing.Point(24, 36)
        Me.CheckBoxWorksheet.Name = "CheckBoxWorksheet"
        Me.CheckBoxWorksheet.Size = New System.Drawing.Size(79, 17)
        Me.CheckBoxWorksheet.TabIndex = 1
        Me.CheckBoxWorksheet.Text = "&Worksheet"
        Me.CheckBoxWorksheet.UseVisualStyleBackColor = True
        '
        'CheckBoxKey
        '
        Me.CheckBoxKey.AutoSize = True
        Me.CheckBoxKey.Location = New System.Drawing.Point(24, 60)
        Me.CheckBoxKey.Name = "CheckBoxKey"
        Me.CheckBoxKey.Size = New System.Drawing.Size(80, 17)
        Me.CheckBoxKey.TabIndex = 2
        Me.CheckBoxKey.Text = "&Answer key"
        Me.CheckBoxKey.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(137, 96)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 3
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(218, 96)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormExportPdf
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(305, 131)
        Me.Controls.Add(Me.LabelExport)
        Me.Controls.Add(Me.CheckBoxWorksheet)
        Me.Controls.Add(Me.CheckBoxKey)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormExportPdf"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export as PDF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelExport As System.Windows.Forms.Label
    Friend WithEvents CheckBoxWorksheet As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxKey As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
