<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTesting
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
        Me.CheckBoxLoadMiscellaneous = New System.Windows.Forms.CheckBox
        Me.CheckBoxLoadSentences = New System.Windows.Forms.CheckBox
        Me.CheckBoxLoadText = New System.Windows.Forms.CheckBox
        Me.CheckBoxLoadWordlist = New System.Windows.Forms.CheckBox
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.CheckBoxLoadDataFiles = New System.Windows.Forms.CheckBox
        Me.CheckBoxCloseNoPrompt = New System.Windows.Forms.CheckBox
        Me.CheckBoxShowAnswers = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonSelectOpenFolder = New System.Windows.Forms.Button
        Me.CheckBoxOpen = New System.Windows.Forms.CheckBox
        Me.ButtonSelectSaveFolder = New System.Windows.Forms.Button
        Me.CheckBoxRunTests = New System.Windows.Forms.CheckBox
        Me.CheckBoxPrint = New System.Windows.Forms.CheckBox
        Me.CheckBoxSave = New System.Windows.Forms.CheckBox
        Me.NumericUpDownGenerate = New System.Windows.Forms.NumericUpDown
        Me.CheckBoxGenerate = New System.Windows.Forms.CheckBox
        Me.CheckBoxCreatePdf = New System.Windows.Forms.CheckBox
        Me.ButtonSelectPdfFolder = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownGenerate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxLoadMiscellaneous
        '
        Me.CheckBoxLoadMiscellaneous.AutoSize = True
        Me.CheckBoxLoadMiscellaneous.Location = New System.Drawing.Point(26, 29)
        Me.CheckBoxLoadMiscellaneous.Name = "CheckBoxLoadMiscellaneous"
        Me.CheckBoxLoadMiscellaneous.Size = New System.Drawing.Size(120, 17)
        Me.CheckBoxLoadMiscellaneous.TabIndex = 0
        Me.CheckBoxLoadMiscellaneous.Text = "Load Miscellaneous"
        Me.CheckBoxLoadMiscellaneous.UseVisualStyleBackColor = True
        '
        'CheckBoxLoadSentences
        '
        Me.CheckBoxLoadSentences.AutoSize = True
        Me.CheckBoxLoadSentences.Location = New System.Drawing.Point(26, 52)
        Me.CheckBoxLoadSentences.Name = "CheckBoxLoadSentences"
        Me.CheckBoxLoadSentences.Size = New System.Drawing.Size(99, 17)
        Me.CheckBoxLoadSentences.TabIndex = 1
        Me.CheckBoxLoadSentences.Text = "Load Sentence"
        Me.CheckBoxLoadSentences.UseVisualStyleBackColor = True
        '
        'CheckBoxLoadText
        '
        Me.CheckBoxLoadText.AutoSize = True
        Me.CheckBoxLoadText.Location = New System.Drawing.Point(26, 75)
        Me.CheckBoxLoadText.Name = "CheckBoxLoadText"
        Me.CheckBoxLoadText.Size = New System.Drawing.Size(74, 17)
        Me.CheckBoxLoadText.TabIndex = 2
        Me.CheckBoxLoadText.Text = "Load Text"
        Me.CheckBoxLoadText.UseVisualStyleBackColor = True
        '
        'CheckBoxLoadWordlist
        '
        Me.CheckBoxLoadWordlist.AutoSize = True
        Me.CheckBoxLoadWordlist.Location = New System.Drawing.Point(26, 98)
        Me.CheckBoxLoadWordlist.Name = "CheckBoxLoadWordlist"
        Me.CheckBoxLoadWordlist.Size = New System.Drawing.Size(98, 17)
        Me.CheckBoxLoadWordlist.TabIndex = 3
        Me.CheckBoxLoadWordlist.Text = "Load Word List"
        Me.CheckBoxLoadWordlist.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOk.Location = New System.Drawing.Point(222, 474)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 2
        Me.ButtonOk.Text = "&OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCancel.Location = New System.Drawing.Point(303, 474)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'CheckBoxLoadDataFiles
        '
        Me.CheckBoxLoadDataFiles.AutoSize = True
        Me.CheckBoxLoadDataFiles.Location = New System.Drawing.Point(26, 133)
        Me.CheckBoxLoadDataFiles.Name = "CheckBoxLoadDataFiles"
        Me.CheckBoxLoadDataFiles.Size = New System.Drawing.Size(95, 17)
        Me.CheckBoxLoadDataFiles.TabIndex = 4
        Me.CheckBoxLoadDataFiles.Text = "Load data files"
        Me.CheckBoxLoadDataFiles.UseVisualStyleBackColor = True
        '
        'CheckBoxCloseNoPrompt
        '
        Me.CheckBoxCloseNoPrompt.AutoSize = True
        Me.CheckBoxCloseNoPrompt.Location = New System.Drawing.Point(26, 195)
        Me.CheckBoxCloseNoPrompt.Name = "CheckBoxCloseNoPrompt"
        Me.CheckBoxCloseNoPrompt.Size = New System.Drawing.Size(52, 17)
        Me.CheckBoxCloseNoPrompt.TabIndex = 5
        Me.CheckBoxCloseNoPrompt.Text = "Close"
        Me.CheckBoxCloseNoPrompt.UseVisualStyleBackColor = True
        '
        'CheckBoxShowAnswers
        '
        Me.CheckBoxShowAnswers.AutoSize = True
        Me.CheckBoxShowAnswers.Location = New System.Drawing.Point(26, 24)
        Me.CheckBoxShowAnswers.Name = "CheckBoxShowAnswers"
        Me.CheckBoxShowAnswers.Size = New System.Drawing.Size(95, 17)
        Me.CheckBoxShowAnswers.TabIndex = 0
        Me.CheckBoxShowAnswers.Text = "Show answers"
        Me.CheckBoxShowAnswers.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxLoadText)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLoadMiscellaneous)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLoadSentences)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLoadDataFiles)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLoadWordlist)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(366, 163)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Load activities"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonSelectPdfFolder)
        Me.GroupBox2.Controls.Add(Me.CheckBoxCreatePdf)
        Me.GroupBox2.Controls.Add(Me.ButtonSelectOpenFolder)
        Me.GroupBox2.Controls.Add(Me.CheckBoxOpen)
        Me.GroupBox2.Controls.Add(Me.ButtonSelectSaveFolder)
        Me.GroupBox2.Controls.Add(Me.CheckBoxRunTests)
        Me.GroupBox2.Controls.Add(Me.CheckBoxPrint)
        Me.GroupBox2.Controls.Add(Me.CheckBoxSave)
        Me.GroupBox2.Controls.Add(Me.NumericUpDownGenerate)
        Me.GroupBox2.Controls.Add(Me.CheckBoxGenerate)
        Me.GroupBox2.Controls.Add(Me.CheckBoxCloseNoPrompt)
        Me.GroupBox2.Controls.Add(Me.CheckBoxShowAnswers)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 181)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(366, 278)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Actions on all open worksheets"
        '
        'ButtonSelectOpenFolder
        '
        Me.ButtonSelectOpenFolder.Location = New System.Drawing.Point(113, 219)
        Me.ButtonSelectOpenFolder.Name = "ButtonSelectOpenFolder"
        Me.ButtonSelectOpenFolder.Size = New System.Drawing.Size(101, 23)
        Me.ButtonSelectOpenFolder.TabIndex = 9
        Me.ButtonSelectOpenFolder.Text = "Select Folder..."
        Me.ButtonSelectOpenFolder.UseVisualStyleBackColor = True
        '
        'CheckBoxOpen
        '
        Me.CheckBoxOpen.AutoSize = True
        Me.CheckBoxOpen.Location = New System.Drawing.Point(26, 223)
        Me.CheckBoxOpen.Name = "CheckBoxOpen"
        Me.CheckBoxOpen.Size = New System.Drawing.Size(52, 17)
        Me.CheckBoxOpen.TabIndex = 8
        Me.CheckBoxOpen.Text = "Open"
        Me.CheckBoxOpen.UseVisualStyleBackColor = True
        '
        'ButtonSelectSaveFolder
        '
        Me.ButtonSelectSaveFolder.Location = New System.Drawing.Point(113, 163)
        Me.ButtonSelectSaveFolder.Name = "ButtonSelectSaveFolder"
        Me.ButtonSelectSaveFolder.Size = New System.Drawing.Size(101, 23)
        Me.ButtonSelectSaveFolder.TabIndex = 7
        Me.ButtonSelectSaveFolder.Text = "Select Folder..."
        Me.ButtonSelectSaveFolder.UseVisualStyleBackColor = True
        '
        'CheckBoxRunTests
        '
        Me.CheckBoxRunTests.AutoSize = True
        Me.CheckBoxRunTests.Location = New System.Drawing.Point(26, 82)
        Me.CheckBoxRunTests.Name = "CheckBoxRunTests"
        Me.CheckBoxRunTests.Size = New System.Drawing.Size(75, 17)
        Me.CheckBoxRunTests.TabIndex = 6
        Me.CheckBoxRunTests.Text = "Run Tests"
        Me.CheckBoxRunTests.UseVisualStyleBackColor = True
        '
        'CheckBoxPrint
        '
        Me.CheckBoxPrint.AutoSize = True
        Me.CheckBoxPrint.Location = New System.Drawing.Point(26, 110)
        Me.CheckBoxPrint.Name = "CheckBoxPrint"
        Me.CheckBoxPrint.Size = New System.Drawing.Size(47, 17)
        Me.CheckBoxPrint.TabIndex = 3
        Me.CheckBoxPrint.Text = "Print"
        Me.CheckBoxPrint.UseVisualStyleBackColor = True
        '
        'CheckBoxSave
        '
        Me.CheckBoxSave.AutoSize = True
        Me.CheckBoxSave.Location = New System.Drawing.Point(26, 167)
        Me.CheckBoxSave.Name = "CheckBoxSave"
        Me.CheckBoxSave.Size = New System.Drawing.Size(51, 17)
        Me.CheckBoxSave.TabIndex = 4
        Me.CheckBoxSave.Text = "Save"
        Me.CheckBoxSave.UseVisualStyleBackColor = True
        '
        'NumericUpDownGenerate
        '
        Me.NumericUpDownGenerate.Location = New System.Drawing.Point(102, 47)
        Me.NumericUpDownGenerate.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownGenerate.Name = "NumericUpDownGenerate"
        Me.NumericUpDownGenerate.Size = New System.Drawing.Size(101, 20)
        Me.NumericUpDownGenerate.TabIndex = 2
        Me.NumericUpDownGenerate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxGenerate
        '
        Me.CheckBoxGenerate.AutoSize = True
        Me.CheckBoxGenerate.Location = New System.Drawing.Point(26, 48)
        Me.CheckBoxGenerate.Name = "CheckBoxGenerate"
        Me.CheckBoxGenerate.Size = New System.Drawing.Size(70, 17)
        Me.CheckBoxGenerate.TabIndex = 1
        Me.CheckBoxGenerate.Text = "Generate"
        Me.CheckBoxGenerate.UseVisualStyleBackColor = True
        '
        'CheckBoxCreatePdf
        '
        Me.CheckBoxCreatePdf.AutoSize = True
        Me.CheckBoxCreatePdf.Location = New System.Drawing.Point(26, 138)
        Me.CheckBoxCreatePdf.Name = "CheckBoxCreatePdf"
        Me.CheckBoxCreatePdf.Size = New System.Drawing.Size(81, 17)
        Me.CheckBoxCreatePdf.TabIndex = 10
        Me.CheckBoxCreatePdf.Text = "Create PDF"
        Me.CheckBoxCreatePdf.UseVisualStyleBackColor = True
        '
        'ButtonSelectPdfFolder
        '
        Me.ButtonSelectPdfFolder.Location = New System.Drawing.Point(113, 134)
        Me.ButtonSelectPdfFolder.Name = "ButtonSelectPdfFolder"
        Me.ButtonSelectPdfFolder.Size = New System.Drawing.Size(101, 23)
        Me.ButtonSelectPdfFolder.TabIndex = 11
        Me.ButtonSelectPdfFolder.Text = "Select Folder..."
        Me.ButtonSelectPdfFolder.UseVisualStyleBackColor = True
        '
        'FormTesting
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(390, 509)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTesting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tests"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDownGenerate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBoxLoadMiscellaneous As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLoadSentences As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLoadText As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLoadWordlist As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxLoadDataFiles As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCloseNoPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowAnswers As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownGenerate As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxGenerate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSave As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPrint As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRunTests As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSelectSaveFolder As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOpen As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSelectOpenFolder As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectPdfFolder As System.Windows.Forms.Button
    Friend WithEvents CheckBoxCreatePdf As System.Windows.Forms.CheckBox
End Class
