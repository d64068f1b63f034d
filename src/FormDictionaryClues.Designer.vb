<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDictionaryClues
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
        Me.LabelWord = New System.Windows.Forms.Label()
        Me.TextBoxWord = New System.Windows.Forms.TextBox()
        Me.ListBoxWords = New System.Windows.Forms.ListBox()
        Me.LabelDefinition = New System.Windows.Forms.Label()
        Me.TextBoxDefinition = New System.Windows.Forms.TextBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelWord
        '
        Me.LabelWord.AutoSize = True
        Me.LabelWord.Location = New System.Drawing.Point(12, 15)
        Me.LabelWord.Name = "LabelWord"
        Me.LabelWord.Size = New System.Drawing.Size(36, 13)
        Me.LabelWord.TabIndex = 0
        Me.LabelWord.Text = "&Word:"
        '
        'TextBoxWord
        '
        Me.TextBoxWord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxWord.Location = New System.Drawing.Point(80, 12)
        Me.TextBoxWord.Name = "TextBoxWord"
        Me.TextBoxWord.Size = New System.Drawing.Size(362, 20)
        Me.TextBoxWord.TabIndex = 1
        '
        'ListBoxWords
        '
        Me.ListBoxWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxWords.FormattingEnabled = True
        Me.ListBoxWords.HorizontalScrollbar = True
        Me.ListBoxWords.IntegralHeight = False
        Me.ListBoxWords.Location = New System.Drawing.Point(12, 40)
        Me.ListBoxWords.Name = "ListBoxWords"
        Me.ListBoxWords.Size = New System.Drawing.Size(430, 180)
        Me.ListBoxWords.TabIndex = 2
        '
        'LabelDefinition
        '
        Me.LabelDefinition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDefinition.AutoSize = True
        Me.LabelDefinition.Location = New System.Drawing.Point(12, 229)
        Me.LabelDefinition.Name = "LabelDefinition"
        Me.LabelDefinition.Size = New System.Drawing.Size(54, 13)
        Me.LabelDefinition.TabIndex = 3
        Me.LabelDefinition.Text = "&Definition:"
        '
        'TextBoxDefinition
        '
        Me.TextBoxDefinition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDefinition.Location = New System.Drawing.Point(12, 246)
        Me.TextBoxDefinition.Multiline = True
        Me.TextBoxDefinition.Name = "TextBoxDefinition"
        Me.TextBoxDefinition.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxDefinition.Size = New System.Drawing.Size(430, 60)
        Me.TextBoxDefinition.TabIndex = 4
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(286, 316)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 5
        Me.ButtonOk.Text = "&Insert"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(367, 316)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormDictionaryClues
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(454, 351)
        Me.Controls.Add(Me.LabelWord)
        Me.Controls.Add(Me.TextBoxWord)
        Me.Controls.Add(Me.ListBoxWords)
        Me.Controls.Add(Me.LabelDefinition)
        Me.Controls.Add(Me.TextBoxDefinition)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 300)
        Me.Name = "FormDictionaryClues"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dictionary"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelWord As System.Windows.Forms.Label
    Friend WithEvents TextBoxWord As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxWords As System.Windows.Forms.ListBox
    Friend WithEvents LabelDefinition As System.Windows.Forms.Label
    Friend WithEvents TextBoxDefinition As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
