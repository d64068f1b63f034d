<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrinter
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
        Me.ButtonPrinterProperties = New System.Windows.Forms.Button()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.ComboBoxPrinters = New System.Windows.Forms.ComboBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonPrinterProperties
        '
        Me.ButtonPrinterProperties.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrinterProperties.Location = New System.Drawing.Point(54, 72)
        Me.ButtonPrinterProperties.Name = "ButtonPrinterProperties"
        Me.ButtonPrinterProperties.Size = New System.Drawing.Size(137, 23)
        Me.ButtonPrinterProperties.TabIndex = 2
        Me.ButtonPrinterProperties.Text = "Printer Properties..."
        Me.ButtonPrinterProperties.UseVisualStyleBackColor = True
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelName.Location = New System.Drawing.Point(8, 26)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(40, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Printer:"
        '
        'ComboBoxPrinters
        '
        Me.ComboBoxPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPrinters.Location = New System.Drawing.Point(54, 23)
        Me.ComboBoxPrinters.Name = "ComboBoxPrinters"
        Me.ComboBoxPrinters.Size = New System.Drawing.Size(317, 21)
        Me.ComboBoxPrinters.TabIndex = 1
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOk.Location = New System.Drawing.Point(215, 147)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 3
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCancel.Location = New System.Drawing.Point(296, 147)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormPrinter
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(384, 182)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.ComboBoxPrinters)
        Me.Controls.Add(Me.ButtonPrinterProperties)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrinter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Printer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonPrinterProperties As System.Windows.Forms.Button
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPrinters As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
