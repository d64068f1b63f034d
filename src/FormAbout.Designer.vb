<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbout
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
        Me.LabelProduct = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelCompany = New System.Windows.Forms.Label()
        Me.TextBoxAbout = New System.Windows.Forms.TextBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelProduct
        '
        Me.LabelProduct.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelProduct.Location = New System.Drawing.Point(12, 12)
        Me.LabelProduct.Name = "LabelProduct"
        Me.LabelProduct.Size = New System.Drawing.Size(400, 24)
        Me.LabelProduct.TabIndex = 0
        '
        'LabelVersion
        '
        Me.LabelVersion.Location = New System.Drawing.Point(12, 40)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(400, 18)
        Me.LabelVersion.TabIndex = 1
        '
        'LabelCompany
        '
        Me.LabelCompany.Location = New System.Drawing.Point(12, 60)
        Me.LabelCompany.Name = "LabelCompany"
        Me.LabelCompany.Size = New System.Drawing.Size(400, 18)
        Me.LabelCompany.TabIndex = 2
        '
        'TextBoxAbout
        '
        Me.TextBoxAbout.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxAbout.Location = New System.Drawing.Point(12, 86)
        Me.TextBoxAbout.Multiline = True
        Me.TextBoxAbout.Name = "TextBoxAbout"
        Me.TextBoxAbout.ReadOnly = True
        Me.TextBoxAbout.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxAbout.Size = New System.Drawing.Size(400, 160)
        Me.TextBoxAbout.TabIndex = 3
        Me.TextBoxAbout.TabStop = False
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(337, 256)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 4
        Me.ButtonOk.Text = "&OK"
        '
        'FormAbout
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonOk
        Me.ClientSize = New System.Drawing.Size(424, 291)
        Me.Controls.Add(Me.LabelProduct)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelCompany)
        Me.Controls.Add(Me.TextBoxAbout)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelProduct As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelCompany As System.Windows.Forms.Label
    Friend WithEvents TextBoxAbout As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button

End Class
