<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEpigraphSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEpigraphSelector))
        Me.ImageListSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListLargeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxSelection = New System.Windows.Forms.TextBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRandomSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSortAlphabetically = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemQuotationAndRiddleEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelpTopics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRandomSelection = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSortAlphabetically = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonEditor = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListSmallIcons
        '
        Me.ImageListSmallIcons.ImageStream = CType(resources.GetObject("ImageListSmallIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSmallIcons.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageListSmallIcons.Images.SetKeyName(0, "")
        Me.ImageListSmallIcons.Images.SetKeyName(1, "")
        Me.ImageListSmallIcons.Images.SetKeyName(2, "")
        Me.ImageListSmallIcons.Images.SetKeyName(3, "")
        '
        'ImageListLargeIcons
        '
        Me.ImageListLargeIcons.ImageStream = CType(resources.GetObject("ImageListLargeIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLargeIcons.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageListLargeIcons.Images.SetKeyName(0, "Open.bmp")
        Me.ImageListLargeIcons.Images.SetKeyName(1, "Random-Selection.bmp")
        Me.ImageListLargeIcons.Images.SetKeyName(2, "Sort-Descending.bmp")
        Me.ImageListLargeIcons.Images.SetKeyName(3, "Quotation Editor.bmp")
        '
        'TextBoxSelection
        '
        resources.ApplyResources(Me.TextBoxSelection, "TextBoxSelection")
        Me.TextBoxSelection.BackColor = System.Drawing.Color.White
        Me.TextBoxSelection.Name = "TextBoxSelection"
        '
        'ListBox1
        '
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListBox1.Name = "ListBox1"
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Name = "ButtonCancel"
        '
        'ButtonOk
        '
        resources.ApplyResources(Me.ButtonOk, "ButtonOk")
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Name = "ButtonOk"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.ToolStripMenuItemEdit, Me.ToolStripMenuItemHelp})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripMenuItemFile
        '
        Me.ToolStripMenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpen, Me.ToolStripMenuItem1, Me.ToolStripMenuItemExit})
        Me.ToolStripMenuItemFile.Name = "ToolStripMenuItemFile"
        resources.ApplyResources(Me.ToolStripMenuItemFile, "ToolStripMenuItemFile")
        '
        'ToolStripMenuItemOpen
        '
        Me.ToolStripMenuItemOpen.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Open32
        resources.ApplyResources(Me.ToolStripMenuItemOpen, "ToolStripMenuItemOpen")
        Me.ToolStripMenuItemOpen.Name = "ToolStripMenuItemOpen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        resources.ApplyResources(Me.ToolStripMenuItemExit, "ToolStripMenuItemExit")
        '
        'ToolStripMenuItemEdit
        '
        Me.ToolStripMenuItemEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRandomSelection, Me.ToolStripMenuItemSortAlphabetically, Me.ToolStripMenuItem2, Me.ToolStripMenuItemQuotationAndRiddleEditor})
        Me.ToolStripMenuItemEdit.Name = "ToolStripMenuItemEdit"
        resources.ApplyResources(Me.ToolStripMenuItemEdit, "ToolStripMenuItemEdit")
        '
        'ToolStripMenuItemRandomSelection
        '
        Me.ToolStripMenuItemRandomSelection.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Random
        resources.ApplyResources(Me.ToolStripMenuItemRandomSelection, "ToolStripMenuItemRandomSelection")
        Me.ToolStripMenuItemRandomSelection.Name = "ToolStripMenuItemRandomSelection"
        '
        'ToolStripMenuItemSortAlphabetically
        '
        Me.ToolStripMenuItemSortAlphabetically.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Sort_A_to_Z
        resources.ApplyResources(Me.ToolStripMenuItemSortAlphabetically, "ToolStripMenuItemSortAlphabetically")
        Me.ToolStripMenuItemSortAlphabetically.Name = "ToolStripMenuItemSortAlphabetically"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripMenuItemQuotationAndRiddleEditor
        '
        Me.ToolStripMenuItemQuotationAndRiddleEditor.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.dbTable_Edit
        resources.ApplyResources(Me.ToolStripMenuItemQuotationAndRiddleEditor, "ToolStripMenuItemQuotationAndRiddleEditor")
        Me.ToolStripMenuItemQuotationAndRiddleEditor.Name = "ToolStripMenuItemQuotationAndRiddleEditor"
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHelpTopics})
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        resources.ApplyResources(Me.ToolStripMenuItemHelp, "ToolStripMenuItemHelp")
        '
        'ToolStripMenuItemHelpTopics
        '
        Me.ToolStripMenuItemHelpTopics.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Help_2
        Me.ToolStripMenuItemHelpTopics.Name = "ToolStripMenuItemHelpTopics"
        resources.ApplyResources(Me.ToolStripMenuItemHelpTopics, "ToolStripMenuItemHelpTopics")
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonOpen, Me.ToolStripSeparator2, Me.ToolStripButtonRandomSelection, Me.ToolStripButtonSortAlphabetically, Me.ToolStripSeparator1, Me.ToolStripButtonEditor})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Stretch = True
        '
        'ToolStripButtonOpen
        '
        Me.ToolStripButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpen.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Open32
        resources.ApplyResources(Me.ToolStripButtonOpen, "ToolStripButtonOpen")
        Me.ToolStripButtonOpen.Name = "ToolStripButtonOpen"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripButtonRandomSelection
        '
        Me.ToolStripButtonRandomSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRandomSelection.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Random
        resources.ApplyResources(Me.ToolStripButtonRandomSelection, "ToolStripButtonRandomSelection")
        Me.ToolStripButtonRandomSelection.Name = "ToolStripButtonRandomSelection"
        '
        'ToolStripButtonSortAlphabetically
        '
        Me.ToolStripButtonSortAlphabetically.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSortAlphabetically.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Sort_A_to_Z
        resources.ApplyResources(Me.ToolStripButtonSortAlphabetically, "ToolStripButtonSortAlphabetically")
        Me.ToolStripButtonSortAlphabetically.Name = "ToolStripButtonSortAlphabetically"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripButtonEditor
        '
        Me.ToolStripButtonEditor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditor.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.dbTable_Edit
        resources.ApplyResources(Me.ToolStripButtonEditor, "ToolStripButtonEditor")
        Me.ToolStripButtonEditor.Name = "ToolStripButtonEditor"
        '
        'FormEpigraphSelector
        '
        Me.AcceptButton = Me.ButtonOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxSelection)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEpigraphSelector"
        Me.ShowInTaskbar = False
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ImageListSmallIcons As System.Windows.Forms.ImageList
    Public WithEvents ImageListLargeIcons As System.Windows.Forms.ImageList
    Friend WithEvents TextBoxSelection As System.Windows.Forms.TextBox
    Public WithEvents ListBox1 As System.Windows.Forms.ListBox
    Public WithEvents ButtonCancel As System.Windows.Forms.Button
    Public WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRandomSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSortAlphabetically As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemQuotationAndRiddleEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelpTopics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonRandomSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSortAlphabetically As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonEditor As System.Windows.Forms.ToolStripButton
End Class
