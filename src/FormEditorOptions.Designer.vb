<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditorOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LabelDelimiterSelection As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMagicDistiller As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMinChars As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFont As System.Windows.Forms.Label
    Friend WithEvents TextBoxFont As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEditorOptions))
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.LabelDelimiterSelection = New System.Windows.Forms.Label
        Me.ComboBoxDelimiter = New System.Windows.Forms.ComboBox
        Me.LabelMagicDistiller = New System.Windows.Forms.Label
        Me.ComboBoxMinChars = New System.Windows.Forms.ComboBox
        Me.LabelFont = New System.Windows.Forms.Label
        Me.TextBoxFont = New System.Windows.Forms.TextBox
        Me.ButtonFont = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ButtonOk, "ButtonOk")
        Me.ButtonOk.Name = "ButtonOk"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Font
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox5, CType(resources.GetObject("PictureBox5.ShowHelp"), Boolean))
        Me.PictureBox5.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Import_Text
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox1, CType(resources.GetObject("PictureBox1.ShowHelp"), Boolean))
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Magic_Wand
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, CType(resources.GetObject("PictureBox2.ShowHelp"), Boolean))
        Me.PictureBox2.TabStop = False
        '
        'LabelDelimiterSelection
        '
        resources.ApplyResources(Me.LabelDelimiterSelection, "LabelDelimiterSelection")
        Me.LabelDelimiterSelection.Name = "LabelDelimiterSelection"
        '
        'ComboBoxDelimiter
        '
        Me.ComboBoxDelimiter.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ComboBoxDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDelimiter.Items.AddRange(New Object() {resources.GetString("ComboBoxDelimiter.Items"), resources.GetString("ComboBoxDelimiter.Items1")})
        resources.ApplyResources(Me.ComboBoxDelimiter, "ComboBoxDelimiter")
        Me.ComboBoxDelimiter.Name = "ComboBoxDelimiter"
        '
        'LabelMagicDistiller
        '
        resources.ApplyResources(Me.LabelMagicDistiller, "LabelMagicDistiller")
        Me.LabelMagicDistiller.Name = "LabelMagicDistiller"
        '
        'ComboBoxMinChars
        '
        Me.ComboBoxMinChars.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ComboBoxMinChars.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMinChars.Items.AddRange(New Object() {resources.GetString("ComboBoxMinChars.Items"), resources.GetString("ComboBoxMinChars.Items1"), resources.GetString("ComboBoxMinChars.Items2"), resources.GetString("ComboBoxMinChars.Items3"), resources.GetString("ComboBoxMinChars.Items4"), resources.GetString("ComboBoxMinChars.Items5"), resources.GetString("ComboBoxMinChars.Items6"), resources.GetString("ComboBoxMinChars.Items7"), resources.GetString("ComboBoxMinChars.Items8"), resources.GetString("ComboBoxMinChars.Items9")})
        resources.ApplyResources(Me.ComboBoxMinChars, "ComboBoxMinChars")
        Me.ComboBoxMinChars.Name = "ComboBoxMinChars"
        '
        'LabelFont
        '
        resources.ApplyResources(Me.LabelFont, "LabelFont")
        Me.LabelFont.Name = "LabelFont"
        '
        'TextBoxFont
        '
        Me.TextBoxFont.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TextBoxFont, "TextBoxFont")
        Me.TextBoxFont.Name = "TextBoxFont"
        Me.TextBoxFont.ReadOnly = True
        Me.TextBoxFont.TabStop = False
        '
        'ButtonFont
        '
        resources.ApplyResources(Me.ButtonFont, "ButtonFont")
        Me.ButtonFont.ImageList = Me.ImageList1
        Me.ButtonFont.Name = "ButtonFont"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.TextBoxFont)
        Me.GroupBox1.Controls.Add(Me.ButtonFont)
        Me.GroupBox1.Controls.Add(Me.LabelFont)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.ComboBoxDelimiter)
        Me.GroupBox2.Controls.Add(Me.LabelDelimiterSelection)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.ComboBoxMinChars)
        Me.GroupBox3.Controls.Add(Me.LabelMagicDistiller)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'FormEditorOptions
        '
        Me.AcceptButton = Me.ButtonOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEditorOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
