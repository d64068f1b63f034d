<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOptions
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
        Me.CheckBoxStartPage = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAlphabet = New System.Windows.Forms.GroupBox()
        Me.ComboBoxAlphabet = New System.Windows.Forms.ComboBox()
        Me.TextBoxAlphabet = New System.Windows.Forms.TextBox()
        Me.GroupBoxScript = New System.Windows.Forms.GroupBox()
        Me.ComboBoxScript = New System.Windows.Forms.ComboBox()
        Me.TextBoxScript = New System.Windows.Forms.TextBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBoxAlphabet.SuspendLayout()
        Me.GroupBoxScript.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxStartPage
        '
        Me.CheckBoxStartPage.AutoSize = True
        Me.CheckBoxStartPage.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxStartPage.Name = "CheckBoxStartPage"
        Me.CheckBoxStartPage.Size = New System.Drawing.Size(226, 17)
        Me.CheckBoxStartPage.TabIndex = 0
        Me.CheckBoxStartPage.Text = "Show the &Start Page when the program starts"
        Me.CheckBoxStartPage.UseVisualStyleBackColor = True
        '
        'GroupBoxAlphabet
        '
        Me.GroupBoxAlphabet.Controls.Add(Me.ComboBoxAlphabet)
        Me.GroupBoxAlphabet.Controls.Add(Me.TextBoxAlphabet)
        Me.GroupBoxAlphabet.Location = New System.Drawing.Point(12, 40)
        Me.GroupBoxAlphabet.Name = "GroupBoxAlphabet"
        Me.GroupBoxAlphabet.Size = New System.Drawing.Size(400, 80)
        Me.GroupBoxAlphabet.TabIndex = 1
        Me.GroupBoxAlphabet.TabStop = False
        Me.GroupBoxAlphabet.Text = "&Alphabet (Alphabetical Order, Letter Patterns: at least 20 letters)"
        '
        'ComboBoxAlphabet
        '
        Me.ComboBoxAlphabet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAlphabet.Items.AddRange(New Object() {"English", "Custom 1", "Custom 2", "Custom 3"})
        Me.ComboBoxAlphabet.Location = New System.Drawing.Point(12, 20)
        Me.ComboBoxAlphabet.Name = "ComboBoxAlphabet"
        Me.ComboBoxAlphabet.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxAlphabet.TabIndex = 0
        '
        'TextBoxAlphabet
        '
        Me.TextBoxAlphabet.Location = New System.Drawing.Point(12, 48)
        Me.TextBoxAlphabet.Name = "TextBoxAlphabet"
        Me.TextBoxAlphabet.Size = New System.Drawing.Size(376, 20)
        Me.TextBoxAlphabet.TabIndex = 1
        '
        'GroupBoxScript
        '
        Me.GroupBoxScript.Controls.Add(Me.ComboBoxScript)
        Me.GroupBoxScript.Controls.Add(Me.TextBoxScript)
        Me.GroupBoxScript.Location = New System.Drawing.Point(12, 128)
        Me.GroupBoxScript.Name = "GroupBoxScript"
        Me.GroupBoxScript.Size = New System.Drawing.Size(400, 80)
        Me.GroupBoxScript.TabIndex = 2
        Me.GroupBoxScript.TabStop = False
        Me.GroupBoxScript.Text = "&Language script (letters of words and puzzle fill letters)"
        '
        'ComboBoxScript
        '
        Me.ComboBoxScript.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxScript.Items.AddRange(New Object() {"English", "Custom 1", "Custom 2", "Custom 3"})
        Me.ComboBoxScript.Location = New System.Drawing.Point(12, 20)
        Me.ComboBoxScript.Name = "ComboBoxScript"
        Me.ComboBoxScript.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxScript.TabIndex = 0
        '
        'TextBoxScript
        '
        Me.TextBoxScript.Location = New System.Drawing.Point(12, 48)
        Me.TextBoxScript.Name = "TextBoxScript"
        Me.TextBoxScript.Size = New System.Drawing.Size(376, 20)
        Me.TextBoxScript.TabIndex = 1
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(256, 220)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 3
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(337, 220)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormOptions
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(424, 255)
        Me.Controls.Add(Me.CheckBoxStartPage)
        Me.Controls.Add(Me.GroupBoxAlphabet)
        Me.Controls.Add(Me.GroupBoxScript)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.GroupBoxAlphabet.ResumeLayout(False)
        Me.GroupBoxAlphabet.PerformLayout()
        Me.GroupBoxScript.ResumeLayout(False)
        Me.GroupBoxScript.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxStartPage As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxAlphabet As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxAlphabet As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxAlphabet As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxScript As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxScript As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxScript As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
