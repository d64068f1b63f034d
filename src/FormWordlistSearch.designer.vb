<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWordlistSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupFiles As System.Windows.Forms.GroupBox
    Friend WithEvents ListBoxFiles As System.Windows.Forms.ListBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonFind As System.Windows.Forms.Button
    Friend WithEvents LabelFolder As System.Windows.Forms.Label
    Friend WithEvents LabelSelect As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxClassification As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLevel As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWord As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TextBoxFolder As System.Windows.Forms.TextBox
    Friend WithEvents LabelClassification As System.Windows.Forms.Label
    Friend WithEvents LabelLevel As System.Windows.Forms.Label
    Friend WithEvents LabelWord As System.Windows.Forms.Label
    Friend WithEvents LabelTip As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWordlistSearch))
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonFind = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListBoxFiles = New System.Windows.Forms.ListBox
        Me.LabelFolder = New System.Windows.Forms.Label
        Me.LabelSelect = New System.Windows.Forms.Label
        Me.GroupCriteria = New System.Windows.Forms.GroupBox
        Me.LabelTip = New System.Windows.Forms.Label
        Me.LabelClassification = New System.Windows.Forms.Label
        Me.LabelLevel = New System.Windows.Forms.Label
        Me.LabelWord = New System.Windows.Forms.Label
        Me.TextBoxClassification = New System.Windows.Forms.TextBox
        Me.TextBoxLevel = New System.Windows.Forms.TextBox
        Me.TextBoxWord = New System.Windows.Forms.TextBox
        Me.TextBoxFolder = New System.Windows.Forms.TextBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ButtonFolder = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupCriteria.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Name = "ButtonCancel"
        '
        'ButtonFind
        '
        resources.ApplyResources(Me.ButtonFind, "ButtonFind")
        Me.ButtonFind.Name = "ButtonFind"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'ListBoxFiles
        '
        resources.ApplyResources(Me.ListBoxFiles, "ListBoxFiles")
        Me.ListBoxFiles.Name = "ListBoxFiles"
        Me.ListBoxFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'LabelFolder
        '
        resources.ApplyResources(Me.LabelFolder, "LabelFolder")
        Me.LabelFolder.Name = "LabelFolder"
        '
        'LabelSelect
        '
        resources.ApplyResources(Me.LabelSelect, "LabelSelect")
        Me.LabelSelect.Name = "LabelSelect"
        '
        'GroupCriteria
        '
        Me.GroupCriteria.Controls.Add(Me.LabelTip)
        Me.GroupCriteria.Controls.Add(Me.LabelClassification)
        Me.GroupCriteria.Controls.Add(Me.LabelLevel)
        Me.GroupCriteria.Controls.Add(Me.LabelWord)
        Me.GroupCriteria.Controls.Add(Me.TextBoxClassification)
        Me.GroupCriteria.Controls.Add(Me.TextBoxLevel)
        Me.GroupCriteria.Controls.Add(Me.TextBoxWord)
        Me.GroupCriteria.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupCriteria, "GroupCriteria")
        Me.GroupCriteria.Name = "GroupCriteria"
        Me.GroupCriteria.TabStop = False
        '
        'LabelTip
        '
        resources.ApplyResources(Me.LabelTip, "LabelTip")
        Me.LabelTip.Name = "LabelTip"
        '
        'LabelClassification
        '
        resources.ApplyResources(Me.LabelClassification, "LabelClassification")
        Me.LabelClassification.Name = "LabelClassification"
        '
        'LabelLevel
        '
        resources.ApplyResources(Me.LabelLevel, "LabelLevel")
        Me.LabelLevel.Name = "LabelLevel"
        '
        'LabelWord
        '
        resources.ApplyResources(Me.LabelWord, "LabelWord")
        Me.LabelWord.Name = "LabelWord"
        '
        'TextBoxClassification
        '
        resources.ApplyResources(Me.TextBoxClassification, "TextBoxClassification")
        Me.TextBoxClassification.Name = "TextBoxClassification"
        '
        'TextBoxLevel
        '
        resources.ApplyResources(Me.TextBoxLevel, "TextBoxLevel")
        Me.TextBoxLevel.Name = "TextBoxLevel"
        '
        'TextBoxWord
        '
        resources.ApplyResources(Me.TextBoxWord, "TextBoxWord")
        Me.TextBoxWord.Name = "TextBoxWord"
        '
        'TextBoxFolder
        '
        Me.TextBoxFolder.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TextBoxFolder, "TextBoxFolder")
        Me.TextBoxFolder.Name = "TextBoxFolder"
        Me.TextBoxFolder.ReadOnly = True
        '
        'ButtonFolder
        '
        Me.ButtonFolder.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonFolder, "ButtonFolder")
        Me.ButtonFolder.Image = My.Resources.Folder_Closed
        Me.ButtonFolder.Name = "ButtonFolder"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFolder, CType(resources.GetObject("ButtonFolder.ShowHelp"), Boolean))
        Me.ButtonFolder.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'FormWordlistSearch
        '
        Me.AcceptButton = Me.ButtonFind
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.ButtonFolder)
        Me.Controls.Add(Me.TextBoxFolder)
        Me.Controls.Add(Me.GroupCriteria)
        Me.Controls.Add(Me.LabelSelect)
        Me.Controls.Add(Me.LabelFolder)
        Me.Controls.Add(Me.ListBoxFiles)
        Me.Controls.Add(Me.ButtonFind)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWordlistSearch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupCriteria.ResumeLayout(False)
        Me.GroupCriteria.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonFolder As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
