<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomGUIView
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
        Me.label1 = New System.Windows.Forms.Label
        Me.undoButton = New System.Windows.Forms.Button
        Me.optionsButton = New System.Windows.Forms.Button
        Me.suggestionFinderCheckBox = New System.Windows.Forms.CheckBox
        Me.cancelCheckButton = New System.Windows.Forms.Button
        Me.changeAllButton = New System.Windows.Forms.Button
        Me.changeButton = New System.Windows.Forms.Button
        Me.suggestionsList = New System.Windows.Forms.ListBox
        Me.suggestionsLabel = New System.Windows.Forms.Label
        Me.queryWordPane = New System.Windows.Forms.RichTextBox
        Me.addButton = New System.Windows.Forms.Button
        Me.ignoreAllButton = New System.Windows.Forms.Button
        Me.ignoreButton = New System.Windows.Forms.Button
        Me.notInDictionaryLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(263, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(53, 13)
        Me.label1.TabIndex = 25
        Me.label1.Text = "CUSTOM"
        '
        'undoButton
        '
        Me.undoButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.undoButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.undoButton.Location = New System.Drawing.Point(136, 228)
        Me.undoButton.Name = "undoButton"
        Me.undoButton.Size = New System.Drawing.Size(87, 23)
        Me.undoButton.TabIndex = 24
        Me.undoButton.Text = "undoButton"
        '
        'optionsButton
        '
        Me.optionsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optionsButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optionsButton.Location = New System.Drawing.Point(43, 228)
        Me.optionsButton.Name = "optionsButton"
        Me.optionsButton.Size = New System.Drawing.Size(87, 23)
        Me.optionsButton.TabIndex = 23
        Me.optionsButton.Text = "optionsButton"
        '
        'suggestionFinderCheckBox
        '
        Me.suggestionFinderCheckBox.Location = New System.Drawing.Point(7, 220)
        Me.suggestionFinderCheckBox.Name = "suggestionFinderCheckBox"
        Me.suggestionFinderCheckBox.Size = New System.Drawing.Size(22, 24)
        Me.suggestionFinderCheckBox.TabIndex = 22
        Me.suggestionFinderCheckBox.Text = "suggestionFinderCheckBox"
        Me.suggestionFinderCheckBox.Visible = False
        '
        'cancelCheckButton
        '
        Me.cancelCheckButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cancelCheckButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cancelCheckButton.Location = New System.Drawing.Point(229, 228)
        Me.cancelCheckButton.Name = "cancelCheckButton"
        Me.cancelCheckButton.Size = New System.Drawing.Size(87, 23)
        Me.cancelCheckButton.TabIndex = 21
        Me.cancelCheckButton.Text = "cancelCheckButton"
        '
        'changeAllButton
        '
        Me.changeAllButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.changeAllButton.Enabled = False
        Me.changeAllButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.changeAllButton.Location = New System.Drawing.Point(229, 170)
        Me.changeAllButton.Name = "changeAllButton"
        Me.changeAllButton.Size = New System.Drawing.Size(87, 23)
        Me.changeAllButton.TabIndex = 20
        Me.changeAllButton.Text = "changeAllButton"
        '
        'changeButton
        '
        Me.changeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.changeButton.Enabled = False
        Me.changeButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.changeButton.Location = New System.Drawing.Point(229, 140)
        Me.changeButton.Name = "changeButton"
        Me.changeButton.Size = New System.Drawing.Size(87, 23)
        Me.changeButton.TabIndex = 19
        Me.changeButton.Text = "changeButton"
        '
        'suggestionsList
        '
        Me.suggestionsList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suggestionsList.Location = New System.Drawing.Point(7, 140)
        Me.suggestionsList.Name = "suggestionsList"
        Me.suggestionsList.Size = New System.Drawing.Size(216, 82)
        Me.suggestionsList.TabIndex = 18
        '
        'suggestionsLabel
        '
        Me.suggestionsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.suggestionsLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.suggestionsLabel.Location = New System.Drawing.Point(5, 124)
        Me.suggestionsLabel.Name = "suggestionsLabel"
        Me.suggestionsLabel.Size = New System.Drawing.Size(200, 13)
        Me.suggestionsLabel.TabIndex = 13
        Me.suggestionsLabel.Text = "suggestionsLabel"
        '
        'queryWordPane
        '
        Me.queryWordPane.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.queryWordPane.Location = New System.Drawing.Point(7, 23)
        Me.queryWordPane.Name = "queryWordPane"
        Me.queryWordPane.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.queryWordPane.Size = New System.Drawing.Size(216, 90)
        Me.queryWordPane.TabIndex = 12
        Me.queryWordPane.Text = ""
        '
        'addButton
        '
        Me.addButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.addButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.addButton.Location = New System.Drawing.Point(229, 83)
        Me.addButton.Name = "addButton"
        Me.addButton.Size = New System.Drawing.Size(87, 23)
        Me.addButton.TabIndex = 17
        Me.addButton.Text = "addButton"
        '
        'ignoreAllButton
        '
        Me.ignoreAllButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ignoreAllButton.Location = New System.Drawing.Point(229, 53)
        Me.ignoreAllButton.Name = "ignoreAllButton"
        Me.ignoreAllButton.Size = New System.Drawing.Size(87, 23)
        Me.ignoreAllButton.TabIndex = 16
        Me.ignoreAllButton.Text = "ignoreAllButton"
        '
        'ignoreButton
        '
        Me.ignoreButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ignoreButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ignoreButton.Location = New System.Drawing.Point(229, 23)
        Me.ignoreButton.Name = "ignoreButton"
        Me.ignoreButton.Size = New System.Drawing.Size(87, 23)
        Me.ignoreButton.TabIndex = 15
        Me.ignoreButton.Text = "ignoreButton"
        '
        'notInDictionaryLabel
        '
        Me.notInDictionaryLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.notInDictionaryLabel.Location = New System.Drawing.Point(5, 7)
        Me.notInDictionaryLabel.Name = "notInDictionaryLabel"
        Me.notInDictionaryLabel.Size = New System.Drawing.Size(200, 13)
        Me.notInDictionaryLabel.TabIndex = 14
        Me.notInDictionaryLabel.Text = "notInDictionaryLabel"
        '
        'CustomGUIView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 13)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 259)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.undoButton)
        Me.Controls.Add(Me.optionsButton)
        Me.Controls.Add(Me.suggestionFinderCheckBox)
        Me.Controls.Add(Me.cancelCheckButton)
        Me.Controls.Add(Me.changeAllButton)
        Me.Controls.Add(Me.changeButton)
        Me.Controls.Add(Me.suggestionsList)
        Me.Controls.Add(Me.suggestionsLabel)
        Me.Controls.Add(Me.queryWordPane)
        Me.Controls.Add(Me.addButton)
        Me.Controls.Add(Me.ignoreAllButton)
        Me.Controls.Add(Me.ignoreButton)
        Me.Controls.Add(Me.notInDictionaryLabel)
        Me.MinimumSize = New System.Drawing.Size(328, 285)
        Me.Name = "CustomGUIView"
        Me.Text = "CustomGUIView"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents undoButton As System.Windows.Forms.Button
    Private WithEvents optionsButton As System.Windows.Forms.Button
    Private WithEvents suggestionFinderCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents cancelCheckButton As System.Windows.Forms.Button
    Private WithEvents changeAllButton As System.Windows.Forms.Button
    Private WithEvents changeButton As System.Windows.Forms.Button
    Private WithEvents suggestionsList As System.Windows.Forms.ListBox
    Private WithEvents suggestionsLabel As System.Windows.Forms.Label
    Private WithEvents queryWordPane As System.Windows.Forms.RichTextBox
    Private WithEvents addButton As System.Windows.Forms.Button
    Private WithEvents ignoreAllButton As System.Windows.Forms.Button
    Private WithEvents ignoreButton As System.Windows.Forms.Button
    Private WithEvents notInDictionaryLabel As System.Windows.Forms.Label
End Class
