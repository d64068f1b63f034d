<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDictionarySelect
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
        Me.LabelDictionary = New System.Windows.Forms.Label()
        Me.ListBoxDictionaries = New System.Windows.Forms.ListBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelDictionary
        '
        Me.LabelDictionary.AutoSize = True
        Me.LabelDictionary.Location = New System.Drawing.Point(12, 12)
        Me.LabelDictionary.Name = "LabelDictionary"
        Me.LabelDictionary.Size = New System.Drawing.Size(106, 13)
        Me.LabelDictionary.TabIndex = 0
        Me.LabelDictionary.Text = "Spelling &dictionary:"
        '
        'ListBoxDictionaries
        '
        Me.ListBoxDictionaries.FormattingEnabled = True
        Me.ListBoxDictionaries.Items.AddRange(New Object() {"English (U.S.)", "English (U.K.)", "English (U.S. + U.K.)", "French", "German", "Spanish", "Italian", "Dutch", "Portuguese"})
        Me.ListBoxDictionaries.Location = New System.Drawing.Point(12, 30)
        Me.ListBoxDictionaries.Name = "ListBoxDictionaries"
        Me.ListBoxDictionaries.Size = New System.Drawing.Size(200, 121)
        Me.ListBoxDictionaries.TabIndex = 1
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(56, 162)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 2
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(137, 162)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormDictionarySelect
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(224, 197)
        Me.Controls.Add(Me.LabelDictionary)
        Me.Controls.Add(Me.ListBoxDictionaries)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDictionarySelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spelling Dictionary"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDictionary As System.Windows.Forms.Label
    Friend WithEvents ListBoxDictionaries As System.Windows.Forms.ListBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
