<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrintDialog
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
    Private components as System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupPrintRange = New System.Windows.Forms.GroupBox
        Me.LabelTo = New System.Windows.Forms.Label
        Me.LabelFrom = New System.Windows.Forms.Label
        Me.TextBoxToPage = New System.Windows.Forms.TextBox
        Me.TextBoxFromPage = New System.Windows.Forms.TextBox
        Me.RadioButtonEvenPages = New System.Windows.Forms.RadioButton
        Me.RadioButtonOddPages = New System.Windows.Forms.RadioButton
        Me.RadioButtonPages = New System.Windows.Forms.RadioButton
        Me.RadioButtonAllPages = New System.Windows.Forms.RadioButton
        Me.GroupCopies = New System.Windows.Forms.GroupBox
        Me.CheckBoxRegenerate = New System.Windows.Forms.CheckBox
        Me.CheckBoxSaveSettings = New System.Windows.Forms.CheckBox
        Me.PictureBoxCollate = New System.Windows.Forms.PictureBox
        Me.CheckBoxCollate = New System.Windows.Forms.CheckBox
        Me.LabelNumberOfDocs = New System.Windows.Forms.Label
        Me.LabelNumberOfKeys = New System.Windows.Forms.Label
        Me.UpDownAnswerKeys = New System.Windows.Forms.NumericUpDown
        Me.UpDownWorksheets = New System.Windows.Forms.NumericUpDown
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBoxPrinter = New System.Windows.Forms.GroupBox
        Me.LabelName = New System.Windows.Forms.Label
        Me.ComboBoxPrinters = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupPrintRange.SuspendLayout()
        Me.GroupCopies.SuspendLayout()
        CType(Me.PictureBoxCollate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownAnswerKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownWorksheets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBoxPrinter.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupPrintRange
        '
        Me.GroupPrintRange.Controls.Add(Me.LabelTo)
        Me.GroupPrintRange.Controls.Add(Me.LabelFrom)
        Me.GroupPrintRange.Controls.Add(Me.TextBoxToPage)
        Me.GroupPrintRange.Controls.Add(Me.TextBoxFromPage)
        Me.GroupPrintRange.Controls.Add(Me.RadioButtonEvenPages)
        Me.GroupPrintRange.Controls.Add(Me.RadioButtonOddPages)
        Me.GroupPrintRange.Controls.Add(Me.RadioButtonPages)
        Me.GroupPrintRange.Controls.Add(Me.RadioButtonAllPages)
        Me.GroupPrintRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupPrintRange.Location = New System.Drawing.Point(13, 76)
        Me.GroupPrintRange.Name = "GroupPrintRange"
        Me.GroupPrintRange.Size = New System.Drawing.Size(236, 191)
        Me.GroupPrintRange.TabIndex = 1
        Me.GroupPrintRange.TabStop = False
        Me.GroupPrintRange.Text = "Page Range"
        '
        'LabelTo
        '
        Me.LabelTo.AutoSize = True
        Me.LabelTo.Enabled = False
        Me.LabelTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTo.Location = New System.Drawing.Point(162, 60)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.Size = New System.Drawing.Size(19, 13)
        Me.LabelTo.TabIndex = 4
        Me.LabelTo.Text = "to:"
        '
        'LabelFrom
        '
        Me.LabelFrom.AutoSize = True
        Me.LabelFrom.Enabled = False
        Me.LabelFrom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFrom.Location = New System.Drawing.Point(79, 60)
        Me.LabelFrom.Name = "LabelFrom"
        Me.LabelFrom.Size = New System.Drawing.Size(30, 13)
        Me.LabelFrom.TabIndex = 2
        Me.LabelFrom.Text = "from:"
        '
        'TextBoxToPage
        '
        Me.TextBoxToPage.Enabled = False
        Me.TextBoxToPage.Location = New System.Drawing.Point(187, 57)
        Me.TextBoxToPage.Name = "TextBoxToPage"
        Me.TextBoxToPage.Size = New System.Drawing.Size(34, 20)
        Me.TextBoxToPage.TabIndex = 5
        '
        'TextBoxFromPage
        '
        Me.TextBoxFromPage.Enabled = False
        Me.TextBoxFromPage.Location = New System.Drawing.Point(115, 57)
        Me.TextBoxFromPage.Name = "TextBoxFromPage"
        Me.TextBoxFromPage.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxFromPage.TabIndex = 3
        '
        'RadioButtonEvenPages
        '
        Me.RadioButtonEvenPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonEvenPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonEvenPages.Location = New System.Drawing.Point(14, 117)
        Me.RadioButtonEvenPages.Name = "RadioButtonEvenPages"
        Me.RadioButtonEvenPages.Size = New System.Drawing.Size(84, 24)
        Me.RadioButtonEvenPages.TabIndex = 7
        Me.RadioButtonEvenPages.Text = "&Even pages"
        '
        'RadioButtonOddPages
        '
        Me.RadioButtonOddPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonOddPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonOddPages.Location = New System.Drawing.Point(14, 86)
        Me.RadioButtonOddPages.Name = "RadioButtonOddPages"
        Me.RadioButtonOddPages.Size = New System.Drawing.Size(81, 24)
        Me.RadioButtonOddPages.TabIndex = 6
        Me.RadioButtonOddPages.Text = "&Odd pages"
        '
        'RadioButtonPages
        '
        Me.RadioButtonPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonPages.Location = New System.Drawing.Point(14, 55)
        Me.RadioButtonPages.Name = "RadioButtonPages"
        Me.RadioButtonPages.Size = New System.Drawing.Size(57, 24)
        Me.RadioButtonPages.TabIndex = 1
        Me.RadioButtonPages.Text = "&Pages"
        '
        'RadioButtonAllPages
        '
        Me.RadioButtonAllPages.Checked = True
        Me.RadioButtonAllPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonAllPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonAllPages.Location = New System.Drawing.Point(14, 24)
        Me.RadioButtonAllPages.Name = "RadioButtonAllPages"
        Me.RadioButtonAllPages.Size = New System.Drawing.Size(75, 24)
        Me.RadioButtonAllPages.TabIndex = 0
        Me.RadioButtonAllPages.TabStop = True
        Me.RadioButtonAllPages.Text = "&All Pages"
        '
        'GroupCopies
        '
        Me.GroupCopies.Controls.Add(Me.CheckBoxRegenerate)
        Me.GroupCopies.Controls.Add(Me.CheckBoxSaveSettings)
        Me.GroupCopies.Controls.Add(Me.PictureBoxCollate)
        Me.GroupCopies.Controls.Add(Me.CheckBoxCollate)
        Me.GroupCopies.Controls.Add(Me.LabelNumberOfDocs)
        Me.GroupCopies.Controls.Add(Me.LabelNumberOfKeys)
        Me.GroupCopies.Controls.Add(Me.UpDownAnswerKeys)
        Me.GroupCopies.Controls.Add(Me.UpDownWorksheets)
        Me.GroupCopies.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupCopies.Location = New System.Drawing.Point(262, 76)
        Me.GroupCopies.Name = "GroupCopies"
        Me.GroupCopies.Size = New System.Drawing.Size(224, 191)
        Me.GroupCopies.TabIndex = 2
        Me.GroupCopies.TabStop = False
        Me.GroupCopies.Text = "Copies"
        '
        'CheckBoxRegenerate
        '
        Me.CheckBoxRegenerate.AutoSize = True
        Me.CheckBoxRegenerate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxRegenerate.Location = New System.Drawing.Point(11, 139)
        Me.CheckBoxRegenerate.Name = "CheckBoxRegenerate"
        Me.CheckBoxRegenerate.Size = New System.Drawing.Size(160, 17)
        Me.CheckBoxRegenerate.TabIndex = 5
        Me.CheckBoxRegenerate.Text = "&Regenerate between copies"
        Me.CheckBoxRegenerate.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveSettings
        '
        Me.CheckBoxSaveSettings.AutoSize = True
        Me.CheckBoxSaveSettings.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSaveSettings.Location = New System.Drawing.Point(11, 162)
        Me.CheckBoxSaveSettings.Name = "CheckBoxSaveSettings"
        Me.CheckBoxSaveSettings.Size = New System.Drawing.Size(116, 17)
        Me.CheckBoxSaveSettings.TabIndex = 6
        Me.CheckBoxSaveSettings.Text = "&Save copy settings"
        Me.CheckBoxSaveSettings.UseVisualStyleBackColor = True
        '
        'PictureBoxCollate
        '
        Me.PictureBoxCollate.Enabled = False
        Me.PictureBoxCollate.Image = My.Resources.Resources.CollateYes
        Me.PictureBoxCollate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxCollate.Location = New System.Drawing.Point(109, 94)
        Me.PictureBoxCollate.Name = "PictureBoxCollate"
        Me.PictureBoxCollate.Size = New System.Drawing.Size(93, 37)
        Me.PictureBoxCollate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxCollate.TabIndex = 18
        Me.PictureBoxCollate.TabStop = False
        '
        'CheckBoxCollate
        '
        Me.CheckBoxCollate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxCollate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxCollate.Location = New System.Drawing.Point(11, 102)
        Me.CheckBoxCollate.Name = "CheckBoxCollate"
        Me.CheckBoxCollate.Size = New System.Drawing.Size(54, 17)
        Me.CheckBoxCollate.TabIndex = 4
        Me.CheckBoxCollate.Text = "&Collate"
        '
        'LabelNumberOfDocs
        '
        Me.LabelNumberOfDocs.AutoSize = True
        Me.LabelNumberOfDocs.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumberOfDocs.Location = New System.Drawing.Point(8, 24)
        Me.LabelNumberOfDocs.Name = "LabelNumberOfDocs"
        Me.LabelNumberOfDocs.Size = New System.Drawing.Size(116, 13)
        Me.LabelNumberOfDocs.TabIndex = 0
        Me.LabelNumberOfDocs.Text = "Number of worksheets:"
        '
        'LabelNumberOfKeys
        '
        Me.LabelNumberOfKeys.AutoSize = True
        Me.LabelNumberOfKeys.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumberOfKeys.Location = New System.Drawing.Point(8, 54)
        Me.LabelNumberOfKeys.Name = "LabelNumberOfKeys"
        Me.LabelNumberOfKeys.Size = New System.Drawing.Size(121, 13)
        Me.LabelNumberOfKeys.TabIndex = 2
        Me.LabelNumberOfKeys.Text = "Number of answer keys:"
        '
        'UpDownAnswerKeys
        '
        Me.UpDownAnswerKeys.Location = New System.Drawing.Point(152, 52)
        Me.UpDownAnswerKeys.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.UpDownAnswerKeys.Name = "UpDownAnswerKeys"
        Me.UpDownAnswerKeys.Size = New System.Drawing.Size(57, 20)
        Me.UpDownAnswerKeys.TabIndex = 3
        Me.UpDownAnswerKeys.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UpDownWorksheets
        '
        Me.UpDownWorksheets.Location = New System.Drawing.Point(152, 22)
        Me.UpDownWorksheets.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.UpDownWorksheets.Name = "UpDownWorksheets"
        Me.UpDownWorksheets.Size = New System.Drawing.Size(57, 20)
        Me.UpDownWorksheets.TabIndex = 1
        Me.UpDownWorksheets.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ButtonPrint
        '
        Me.ButtonPrint.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonPrint.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrint.Location = New System.Drawing.Point(354, 312)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPrint.TabIndex = 0
        Me.ButtonPrint.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCancel.Location = New System.Drawing.Point(435, 312)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "&Cancel"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.GroupBoxPrinter)
        Me.Panel1.Controls.Add(Me.GroupPrintRange)
        Me.Panel1.Controls.Add(Me.GroupCopies)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(497, 278)
        Me.Panel1.TabIndex = 0
        '
        'GroupBoxPrinter
        '
        Me.GroupBoxPrinter.Controls.Add(Me.LabelName)
        Me.GroupBoxPrinter.Controls.Add(Me.ComboBoxPrinters)
        Me.GroupBoxPrinter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxPrinter.Location = New System.Drawing.Point(13, 10)
        Me.GroupBoxPrinter.Name = "GroupBoxPrinter"
        Me.GroupBoxPrinter.Size = New System.Drawing.Size(473, 60)
        Me.GroupBoxPrinter.TabIndex = 0
        Me.GroupBoxPrinter.TabStop = False
        Me.GroupBoxPrinter.Text = "Printer"
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelName.Location = New System.Drawing.Point(11, 23)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(38, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name:"
        '
        'ComboBoxPrinters
        '
        Me.ComboBoxPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPrinters.Location = New System.Drawing.Point(55, 20)
        Me.ComboBoxPrinters.Name = "ComboBoxPrinters"
        Me.ComboBoxPrinters.Size = New System.Drawing.Size(403, 21)
        Me.ComboBoxPrinters.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Location = New System.Drawing.Point(12, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel2.Size = New System.Drawing.Size(499, 280)
        Me.Panel2.TabIndex = 2
        '
        'FormPrintDialog
        '
        Me.AcceptButton = Me.ButtonPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(522, 347)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrintDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.GroupPrintRange.ResumeLayout(False)
        Me.GroupPrintRange.PerformLayout()
        Me.GroupCopies.ResumeLayout(False)
        Me.GroupCopies.PerformLayout()
        CType(Me.PictureBoxCollate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownAnswerKeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownWorksheets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBoxPrinter.ResumeLayout(False)
        Me.GroupBoxPrinter.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupPrintRange As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTo As System.Windows.Forms.Label
    Friend WithEvents LabelFrom As System.Windows.Forms.Label
    Friend WithEvents TextBoxToPage As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFromPage As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonEvenPages As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonOddPages As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPages As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAllPages As System.Windows.Forms.RadioButton
    Friend WithEvents GroupCopies As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxRegenerate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveSettings As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxCollate As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxCollate As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNumberOfDocs As System.Windows.Forms.Label
    Friend WithEvents LabelNumberOfKeys As System.Windows.Forms.Label
    Friend WithEvents UpDownAnswerKeys As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownWorksheets As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxPrinter As System.Windows.Forms.GroupBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPrinters As System.Windows.Forms.ComboBox
End Class
