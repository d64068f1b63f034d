<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormThesaurus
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
        Me.components = New System.ComponentModel.Container
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.ListBoxMeanings = New System.Windows.Forms.ListBox
        Me.ListBoxSynonyms = New System.Windows.Forms.ListBox
        Me.TextBoxSearch = New System.Windows.Forms.TextBox
        Me.TextBoxSelection = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonCopy = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonSearch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonDone
        '
        Me.ButtonDone.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonDone.Location = New System.Drawing.Point(362, 187)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDone.TabIndex = 10
        Me.ButtonDone.Text = "&Done"
        Me.ButtonDone.UseVisualStyleBackColor = True
        '
        'ListBoxMeanings
        '
        Me.ListBoxMeanings.FormattingEnabled = True
        Me.ListBoxMeanings.Location = New System.Drawing.Point(12, 75)
        Me.ListBoxMeanings.Name = "ListBoxMeanings"
        Me.ListBoxMeanings.Size = New System.Drawing.Size(204, 95)
        Me.ListBoxMeanings.TabIndex = 7
        '
        'ListBoxSynonyms
        '
        Me.ListBoxSynonyms.FormattingEnabled = True
        Me.ListBoxSynonyms.Location = New System.Drawing.Point(233, 75)
        Me.ListBoxSynonyms.Name = "ListBoxSynonyms"
        Me.ListBoxSynonyms.Size = New System.Drawing.Size(204, 95)
        Me.ListBoxSynonyms.TabIndex = 9
        '
        'TextBoxSearch
        '
        Me.TextBoxSearch.Location = New System.Drawing.Point(12, 25)
        Me.TextBoxSearch.Name = "TextBoxSearch"
        Me.TextBoxSearch.Size = New System.Drawing.Size(169, 20)
        Me.TextBoxSearch.TabIndex = 1
        '
        'TextBoxSelection
        '
        Me.TextBoxSelection.BackColor = System.Drawing.Color.White
        Me.TextBoxSelection.Location = New System.Drawing.Point(233, 25)
        Me.TextBoxSelection.Name = "TextBoxSelection"
        Me.TextBoxSelection.ReadOnly = True
        Me.TextBoxSelection.Size = New System.Drawing.Size(169, 20)
        Me.TextBoxSelection.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Search for:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(231, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Selection:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Meanings:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(231, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Synonyms:"
        '
        'ButtonCopy
        '
        Me.ButtonCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonCopy.Image = My.Resources.Resources.Copy16
        Me.ButtonCopy.Location = New System.Drawing.Point(409, 20)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(28, 28)
        Me.ButtonCopy.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ButtonCopy, "Copy Selection to Clipboard")
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'ButtonSearch
        '
        Me.ButtonSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonSearch.Image = My.Resources.Resources.Forward
        Me.ButtonSearch.Location = New System.Drawing.Point(188, 20)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(28, 28)
        Me.ButtonSearch.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ButtonSearch, "Run Search")
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'FormThesaurus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonDone
        Me.ClientSize = New System.Drawing.Size(450, 222)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxSelection)
        Me.Controls.Add(Me.TextBoxSearch)
        Me.Controls.Add(Me.ListBoxSynonyms)
        Me.Controls.Add(Me.ListBoxMeanings)
        Me.Controls.Add(Me.ButtonDone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormThesaurus"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Thesaurus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ListBoxMeanings As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxSynonyms As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxSearch As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSelection As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
End Class
