<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBackground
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
        Me.CheckBoxVisible = New System.Windows.Forms.CheckBox()
        Me.PictureBoxPreview = New System.Windows.Forms.PictureBox()
        Me.ButtonPicture = New System.Windows.Forms.Button()
        Me.LabelOpacity = New System.Windows.Forms.Label()
        Me.TrackBarOpacity = New System.Windows.Forms.TrackBar()
        Me.LabelOpacityValue = New System.Windows.Forms.Label()
        Me.GroupBoxApply = New System.Windows.Forms.GroupBox()
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxApply.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxVisible
        '
        Me.CheckBoxVisible.AutoSize = True
        Me.CheckBoxVisible.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxVisible.Name = "CheckBoxVisible"
        Me.CheckBoxVisible.Size = New System.Drawing.Size(147, 17)
        Me.CheckBoxVisible.TabIndex = 0
        Me.CheckBoxVisible.Text = "&Show a background picture"
        Me.CheckBoxVisible.UseVisualStyleBackColor = True
        '
        'PictureBoxPreview
        '
        Me.PictureBoxPreview.BackColor = System.Drawing.Color.White
        Me.PictureBoxPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxPreview.Location = New System.Drawing.Point(12, 38)
        Me.PictureBoxPreview.Name = "PictureBoxPreview"
        Me.PictureBoxPreview.Size = New System.Drawing.Size(120, 155)
        Me.PictureBoxPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxPreview.TabIndex = 1
        Me.PictureBoxPreview.TabStop = False
        '
        'ButtonPicture
        '
        Me.ButtonPicture.Location = New System.Drawing.Point(144, 38)
        Me.ButtonPicture.Name = "ButtonPicture"
        Me.ButtonPicture.Size = New System.Drawing.Size(128, 23)
        Me.ButtonPicture.TabIndex = 2
        Me.ButtonPicture.Text = "&Picture..."
        Me.ButtonPicture.UseVisualStyleBackColor = True
        '
        'LabelOpacity
        '
        Me.LabelOpacity.AutoSize = True
        Me.LabelOpacity.Location = New System.Drawing.Point(144, 74)
        Me.LabelOpacity.Name = "LabelOpacity"
        Me.LabelOpacity.Size = New System.Drawing.Size(46, 13)
        Me.LabelOpacity.TabIndex = 3
        Me.LabelOpacity.Text = "&Opacity:"
        '
        'TrackBarOpacity
        '
        Me.TrackBarOpacity.LargeChange = 10
        Me.TrackBarOpacity.Location = New System.Drawing.Point(144, 92)
        Me.TrackBarOpacity.Maximum = 100
        Me.TrackBarOpacity.Name = "TrackBarOpacity"
        Me.TrackBarOpacity.Size = New System.Drawing.Size(128, 45)
        Me.TrackBarOpacity.SmallChange = 5
        Me.TrackBarOpacity.TabIndex = 4
        Me.TrackBarOpacity.TickFrequency = 10
        Me.TrackBarOpacity.Value = 100
        '
        'LabelOpacityValue
        '
        Me.LabelOpacityValue.AutoSize = True
        Me.LabelOpacityValue.Location = New System.Drawing.Point(196, 74)
        Me.LabelOpacityValue.Name = "LabelOpacityValue"
        Me.LabelOpacityValue.Size = New System.Drawing.Size(33, 13)
        Me.LabelOpacityValue.TabIndex = 5
        Me.LabelOpacityValue.Text = "100%"
        '
        'GroupBoxApply
        '
        Me.GroupBoxApply.Controls.Add(Me.RadioButtonActive)
        Me.GroupBoxApply.Controls.Add(Me.RadioButtonAll)
        Me.GroupBoxApply.Location = New System.Drawing.Point(12, 204)
        Me.GroupBoxApply.Name = "GroupBoxApply"
        Me.GroupBoxApply.Size = New System.Drawing.Size(260, 68)
        Me.GroupBoxApply.TabIndex = 6
        Me.GroupBoxApply.TabStop = False
        Me.GroupBoxApply.Text = "Apply to"
        '
        'RadioButtonActive
        '
        Me.RadioButtonActive.AutoSize = True
        Me.RadioButtonActive.Checked = True
        Me.RadioButtonActive.Location = New System.Drawing.Point(12, 20)
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonActive.TabIndex = 0
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.Text = "&This worksheet"
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'RadioButtonAll
        '
        Me.RadioButtonAll.AutoSize = True
        Me.RadioButtonAll.Location = New System.Drawing.Point(12, 43)
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.Size = New System.Drawing.Size(128, 17)
        Me.RadioButtonAll.TabIndex = 1
        Me.RadioButtonAll.Text = "&All open worksheets"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(116, 284)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(197, 284)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormBackground
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(284, 319)
        Me.Controls.Add(Me.CheckBoxVisible)
        Me.Controls.Add(Me.PictureBoxPreview)
        Me.Controls.Add(Me.ButtonPicture)
        Me.Controls.Add(Me.LabelOpacity)
        Me.Controls.Add(Me.TrackBarOpacity)
        Me.Controls.Add(Me.LabelOpacityValue)
        Me.Controls.Add(Me.GroupBoxApply)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormBackground"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Background"
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxApply.ResumeLayout(False)
        Me.GroupBoxApply.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxVisible As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonPicture As System.Windows.Forms.Button
    Friend WithEvents LabelOpacity As System.Windows.Forms.Label
    Friend WithEvents TrackBarOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents LabelOpacityValue As System.Windows.Forms.Label
    Friend WithEvents GroupBoxApply As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
