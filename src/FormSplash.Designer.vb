<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSplash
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
        Me.LabelEdition = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelLoading = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelProduct
        '
        Me.LabelProduct.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.LabelProduct.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelProduct.Location = New System.Drawing.Point(12, 40)
        Me.LabelProduct.Name = "LabelProduct"
        Me.LabelProduct.Size = New System.Drawing.Size(416, 36)
        Me.LabelProduct.TabIndex = 0
        Me.LabelProduct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelEdition
        '
        Me.LabelEdition.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.LabelEdition.Location = New System.Drawing.Point(12, 82)
        Me.LabelEdition.Name = "LabelEdition"
        Me.LabelEdition.Size = New System.Drawing.Size(416, 22)
        Me.LabelEdition.TabIndex = 1
        Me.LabelEdition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVersion
        '
        Me.LabelVersion.Location = New System.Drawing.Point(12, 110)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(416, 18)
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelLoading
        '
        Me.LabelLoading.Location = New System.Drawing.Point(12, 170)
        Me.LabelLoading.Name = "LabelLoading"
        Me.LabelLoading.Size = New System.Drawing.Size(416, 18)
        Me.LabelLoading.TabIndex = 3
        Me.LabelLoading.Text = "Loading..."
        Me.LabelLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(440, 200)
        Me.Controls.Add(Me.LabelProduct)
        Me.Controls.Add(Me.LabelEdition)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelLoading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.Name = "FormSplash"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelProduct As System.Windows.Forms.Label
    Friend WithEvents LabelEdition As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelLoading As System.Windows.Forms.Label

End Class
