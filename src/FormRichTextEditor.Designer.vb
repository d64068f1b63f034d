<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRichTextEditor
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
        Me.components = New System.ComponentModel.Container
        Dim DefaultDialogFormProvider As Keyoti.Thesaurus.Windows.DefaultDialogFormProvider = New Keyoti.Thesaurus.Windows.DefaultDialogFormProvider
        Dim DefaultThesaurusControlProvider As Keyoti.Thesaurus.Windows.DefaultThesaurusControlProvider = New Keyoti.Thesaurus.Windows.DefaultThesaurusControlProvider
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.MenuItemFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemNew = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemCut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPasteUnformatted = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemView = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemFormat = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSelectFont = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemBold = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemItalic = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemUnderline = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSuperscript = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSubscript = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemTools = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemCheckSpelling = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemAutoCheckSpelling = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSpellingDictionary = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemThesaurus = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemHelpContent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripNewDocument = New System.Windows.Forms.ToolStripButton
        Me.ToolStripOpen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripCut = New System.Windows.Forms.ToolStripButton
        Me.ToolStripCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPaste = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripFont = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBold = New System.Windows.Forms.ToolStripButton
        Me.ToolStripItalic = New System.Windows.Forms.ToolStripButton
        Me.ToolStripUnderline = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSuperscript = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSubscript = New System.Windows.Forms.ToolStripButton
        Me.ToolStripClearFormatting = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripZoomOut = New System.Windows.Forms.ToolStripButton
        Me.ToolStripZoomIn = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSpellCheck = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonThesaurus = New System.Windows.Forms.ToolStripButton
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.MySpellingRichTextBoxPrintControl = New ZallaLor.AYTRichTextBoxPrintControl.RichTextBoxControl
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripCut = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripPasteUnformatted = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenuStripSynonyms = New System.Windows.Forms.ToolStripMenuItem
        Me.RapidSpellAsYouType1 = New Keyoti.RapidSpell.RapidSpellAsYouType(Me.components)
        Me.RapidSpellDialogCoupler1 = New Keyoti.RapidSpell.RapidSpellAYTDialogCoupler
        Me.RapidSpellDialog1 = New Keyoti.RapidSpell.RapidSpellDialog(Me.components)
        Me.Thesaurus1 = New Keyoti.Thesaurus.Windows.Thesaurus(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemFile, Me.MenuItemEdit, Me.MenuItemView, Me.MenuItemFormat, Me.MenuItemTools, Me.MenuItemHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip.Size = New System.Drawing.Size(684, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'MenuItemFile
        '
        Me.MenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemNew, Me.ToolStripMenuItem1, Me.MenuItemOpen, Me.MenuItemSave, Me.MenuItemSaveAs, Me.ToolStripMenuItem2, Me.MenuItemPrint, Me.MenuItemPreview, Me.MenuItemPageSetup, Me.ToolStripMenuItem3, Me.MenuItemExit})
        Me.MenuItemFile.Name = "MenuItemFile"
        Me.MenuItemFile.Size = New System.Drawing.Size(37, 20)
        Me.MenuItemFile.Text = "&File"
        '
        'MenuItemNew
        '
        Me.MenuItemNew.Image = My.Resources.Resources._New
        Me.MenuItemNew.Name = "MenuItemNew"
        Me.MenuItemNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.MenuItemNew.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemNew.Text = "&New"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(152, 6)
        '
        'MenuItemOpen
        '
        Me.MenuItemOpen.Image = My.Resources.Resources.Open32
        Me.MenuItemOpen.Name = "MenuItemOpen"
        Me.MenuItemOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MenuItemOpen.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemOpen.Text = "&Open..."
        '
        'MenuItemSave
        '
        Me.MenuItemSave.Image = My.Resources.Resources.Save
        Me.MenuItemSave.Name = "MenuItemSave"
        Me.MenuItemSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MenuItemSave.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemSave.Text = "&Save..."
        '
        'MenuItemSaveAs
        '
        Me.MenuItemSaveAs.Name = "MenuItemSaveAs"
        Me.MenuItemSaveAs.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemSaveAs.Text = "Save &As..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(152, 6)
        '
        'MenuItemPrint
        '
        Me.MenuItemPrint.Image = My.Resources.Resources.Print
        Me.MenuItemPrint.Name = "MenuItemPrint"
        Me.MenuItemPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.MenuItemPrint.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemPrint.Text = "&Print..."
        '
        'MenuItemPreview
        '
        Me.MenuItemPreview.Name = "MenuItemPreview"
        Me.MenuItemPreview.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemPreview.Text = "Print Pre&view..."
        '
        'MenuItemPageSetup
        '
        Me.MenuItemPageSetup.Image = My.Resources.Resources.Page_Setup
        Me.MenuItemPageSetup.Name = "MenuItemPageSetup"
        Me.MenuItemPageSetup.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemPageSetup.Text = "Page Set&up..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(152, 6)
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Name = "MenuItemExit"
        Me.MenuItemExit.Size = New System.Drawing.Size(155, 22)
        Me.MenuItemExit.Text = "E&xit"
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemUndo, Me.MenuItemRedo, Me.ToolStripSeparator6, Me.MenuItemSelectAll, Me.ToolStripMenuItem5, Me.MenuItemCut, Me.MenuItemCopy, Me.MenuItemPaste, Me.MenuItemPasteUnformatted})
        Me.MenuItemEdit.Name = "MenuItemEdit"
        Me.MenuItemEdit.Size = New System.Drawing.Size(39, 20)
        Me.MenuItemEdit.Text = "&Edit"
        '
        'MenuItemUndo
        '
        Me.MenuItemUndo.Image = My.Resources.Resources.Undo
        Me.MenuItemUndo.Name = "MenuItemUndo"
        Me.MenuItemUndo.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemUndo.Text = "&Undo"
        '
        'MenuItemRedo
        '
        Me.MenuItemRedo.Image = My.Resources.Resources.Redo
        Me.MenuItemRedo.Name = "MenuItemRedo"
        Me.MenuItemRedo.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemRedo.Text = "&Redo"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(209, 6)
        '
        'MenuItemSelectAll
        '
        Me.MenuItemSelectAll.Name = "MenuItemSelectAll"
        Me.MenuItemSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.MenuItemSelectAll.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemSelectAll.Text = "Select &All"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(209, 6)
        '
        'MenuItemCut
        '
        Me.MenuItemCut.Image = My.Resources.Resources.Cut
        Me.MenuItemCut.Name = "MenuItemCut"
        Me.MenuItemCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.MenuItemCut.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemCut.Text = "Cu&t"
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Image = My.Resources.Resources.Copy
        Me.MenuItemCopy.Name = "MenuItemCopy"
        Me.MenuItemCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuItemCopy.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemCopy.Text = "&Copy"
        '
        'MenuItemPaste
        '
        Me.MenuItemPaste.Image = My.Resources.Resources.Paste
        Me.MenuItemPaste.Name = "MenuItemPaste"
        Me.MenuItemPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.MenuItemPaste.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemPaste.Text = "&Paste"
        '
        'MenuItemPasteUnformatted
        '
        Me.MenuItemPasteUnformatted.Name = "MenuItemPasteUnformatted"
        Me.MenuItemPasteUnformatted.Size = New System.Drawing.Size(212, 22)
        Me.MenuItemPasteUnformatted.Text = "P&aste as Unformatted Text"
        '
        'MenuItemView
        '
        Me.MenuItemView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemZoomOut, Me.MenuItemZoomIn})
        Me.MenuItemView.Name = "MenuItemView"
        Me.MenuItemView.Size = New System.Drawing.Size(44, 20)
        Me.MenuItemView.Text = "&View"
        '
        'MenuItemZoomOut
        '
        Me.MenuItemZoomOut.Image = My.Resources.Resources.Zoom_Out
        Me.MenuItemZoomOut.Name = "MenuItemZoomOut"
        Me.MenuItemZoomOut.Size = New System.Drawing.Size(129, 22)
        Me.MenuItemZoomOut.Text = "Zoom &Out"
        '
        'MenuItemZoomIn
        '
        Me.MenuItemZoomIn.Image = My.Resources.Resources.Zoom_In
        Me.MenuItemZoomIn.Name = "MenuItemZoomIn"
        Me.MenuItemZoomIn.Size = New System.Drawing.Size(129, 22)
        Me.MenuItemZoomIn.Text = "Zoom &In"
        '
        'MenuItemFormat
        '
        Me.MenuItemFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemSelectFont, Me.ToolStripMenuItem6, Me.MenuItemBold, Me.MenuItemItalic, Me.MenuItemUnderline, Me.MenuItemSuperscript, Me.MenuItemSubscript, Me.MenuItemNormal})
        Me.MenuItemFormat.Name = "MenuItemFormat"
        Me.MenuItemFormat.Size = New System.Drawing.Size(57, 20)
        Me.MenuItemFormat.Text = "&Format"
        '
        'MenuItemSelectFont
        '
        Me.MenuItemSelectFont.Image = My.Resources.Resources.Styles
        Me.MenuItemSelectFont.Name = "MenuItemSelectFont"
        Me.MenuItemSelectFont.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemSelectFont.Text = "&Font..."
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(164, 6)
        '
        'MenuItemBold
        '
        Me.MenuItemBold.Image = My.Resources.Resources.Bold1
        Me.MenuItemBold.Name = "MenuItemBold"
        Me.MenuItemBold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.MenuItemBold.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemBold.Text = "&Bold"
        '
        'MenuItemItalic
        '
        Me.MenuItemItalic.Image = My.Resources.Resources.Italic1
        Me.MenuItemItalic.Name = "MenuItemItalic"
        Me.MenuItemItalic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.MenuItemItalic.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemItalic.Text = "&Italic"
        '
        'MenuItemUnderline
        '
        Me.MenuItemUnderline.Image = My.Resources.Resources.Underline1
        Me.MenuItemUnderline.Name = "MenuItemUnderline"
        Me.MenuItemUnderline.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.MenuItemUnderline.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemUnderline.Text = "Underline"
        '
        'MenuItemSuperscript
        '
        Me.MenuItemSuperscript.Image = My.Resources.Resources.Superscript1
        Me.MenuItemSuperscript.Name = "MenuItemSuperscript"
        Me.MenuItemSuperscript.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemSuperscript.Text = "&Superscript"
        '
        'MenuItemSubscript
        '
        Me.MenuItemSubscript.Image = My.Resources.Resources.Subscript1
        Me.MenuItemSubscript.Name = "MenuItemSubscript"
        Me.MenuItemSubscript.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemSubscript.Text = "S&ubscript"
        '
        'MenuItemNormal
        '
        Me.MenuItemNormal.Image = My.Resources.Resources.Formatting_Remove
        Me.MenuItemNormal.Name = "MenuItemNormal"
        Me.MenuItemNormal.Size = New System.Drawing.Size(167, 22)
        Me.MenuItemNormal.Text = "&Clear Formatting"
        '
        'MenuItemTools
        '
        Me.MenuItemTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemCheckSpelling, Me.MenuItemAutoCheckSpelling, Me.MenuItemSpellingDictionary, Me.MenuItemThesaurus})
        Me.MenuItemTools.Name = "MenuItemTools"
        Me.MenuItemTools.Size = New System.Drawing.Size(48, 20)
        Me.MenuItemTools.Text = "&Tools"
        '
        'MenuItemCheckSpelling
        '
        Me.MenuItemCheckSpelling.Image = My.Resources.Resources.Spell_Check
        Me.MenuItemCheckSpelling.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MenuItemCheckSpelling.Name = "MenuItemCheckSpelling"
        Me.MenuItemCheckSpelling.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.MenuItemCheckSpelling.Size = New System.Drawing.Size(250, 38)
        Me.MenuItemCheckSpelling.Text = "Check &Spelling..."
        '
        'MenuItemAutoCheckSpelling
        '
        Me.MenuItemAutoCheckSpelling.Checked = True
        Me.MenuItemAutoCheckSpelling.CheckOnClick = True
        Me.MenuItemAutoCheckSpelling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItemAutoCheckSpelling.Image = My.Resources.Resources.Auto_Spell_Check
        Me.MenuItemAutoCheckSpelling.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MenuItemAutoCheckSpelling.Name = "MenuItemAutoCheckSpelling"
        Me.MenuItemAutoCheckSpelling.Size = New System.Drawing.Size(250, 38)
        Me.MenuItemAutoCheckSpelling.Text = "&Auto Check Spelling"
        '
        'MenuItemSpellingDictionary
        '
        Me.MenuItemSpellingDictionary.Name = "MenuItemSpellingDictionary"
        Me.MenuItemSpellingDictionary.Size = New System.Drawing.Size(250, 38)
        Me.MenuItemSpellingDictionary.Text = "Select &Dictionary for Spelling..."
        '
        'MenuItemThesaurus
        '
        Me.MenuItemThesaurus.Image = My.Resources.Resources.Thesaurus
        Me.MenuItemThesaurus.Name = "MenuItemThesaurus"
        Me.MenuItemThesaurus.Size = New System.Drawing.Size(250, 38)
        Me.MenuItemThesaurus.Text = "&Thesaurus..."
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemHelpContent})
        Me.MenuItemHelp.Name = "MenuItemHelp"
        Me.MenuItemHelp.Size = New System.Drawing.Size(44, 20)
        Me.MenuItemHelp.Text = "&Help"
        '
        'MenuItemHelpContent
        '
        Me.MenuItemHelpContent.Image = My.Resources.Resources.Help_2
        Me.MenuItemHelpContent.Name = "MenuItemHelpContent"
        Me.MenuItemHelpContent.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MenuItemHelpContent.Size = New System.Drawing.Size(127, 22)
        Me.MenuItemHelpContent.Text = "&Help..."
        '
        'ToolStrip
        '
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripNewDocument, Me.ToolStripOpen, Me.ToolStripSave, Me.ToolStripSeparator1, Me.ToolStripCut, Me.ToolStripCopy, Me.ToolStripPaste, Me.ToolStripSeparator4, Me.ToolStripFont, Me.ToolStripSeparator2, Me.ToolStripBold, Me.ToolStripItalic, Me.ToolStripUnderline, Me.ToolStripSuperscript, Me.ToolStripSubscript, Me.ToolStripClearFormatting, Me.ToolStripSeparator3, Me.ToolStripZoomOut, Me.ToolStripZoomIn, Me.ToolStripSeparator7, Me.ToolStripSpellCheck, Me.ToolStripButtonThesaurus})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip.Size = New System.Drawing.Size(684, 39)
        Me.ToolStrip.Stretch = True
        Me.ToolStrip.TabIndex = 1
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'ToolStripNewDocument
        '
        Me.ToolStripNewDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripNewDocument.Image = My.Resources.Resources._New
        Me.ToolStripNewDocument.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripNewDocument.Name = "ToolStripNewDocument"
        Me.ToolStripNewDocument.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripNewDocument.Text = "New"
        '
        'ToolStripOpen
        '
        Me.ToolStripOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripOpen.Image = My.Resources.Resources.Open32
        Me.ToolStripOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripOpen.Name = "ToolStripOpen"
        Me.ToolStripOpen.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripOpen.Text = "Open"
        '
        'ToolStripSave
        '
        Me.ToolStripSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSave.Image = My.Resources.Resources.Save
        Me.ToolStripSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSave.Name = "ToolStripSave"
        Me.ToolStripSave.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripSave.Text = "Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripCut
        '
        Me.ToolStripCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripCut.Image = My.Resources.Resources.Cut
        Me.ToolStripCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripCut.Name = "ToolStripCut"
        Me.ToolStripCut.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripCut.Text = "Cut"
        '
        'ToolStripCopy
        '
        Me.ToolStripCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripCopy.Image = My.Resources.Resources.Copy
        Me.ToolStripCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripCopy.Name = "ToolStripCopy"
        Me.ToolStripCopy.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripCopy.Text = "Copy"
        '
        'ToolStripPaste
        '
        Me.ToolStripPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripPaste.Image = My.Resources.Resources.Paste
        Me.ToolStripPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripPaste.Name = "ToolStripPaste"
        Me.ToolStripPaste.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripPaste.Text = "Paste"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripFont
        '
        Me.ToolStripFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripFont.Image = My.Resources.Resources.Styles
        Me.ToolStripFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripFont.Name = "ToolStripFont"
        Me.ToolStripFont.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripFont.Text = "Font"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripBold
        '
        Me.ToolStripBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBold.Image = My.Resources.Resources.Bold1
        Me.ToolStripBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBold.Name = "ToolStripBold"
        Me.ToolStripBold.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripBold.Text = "Bold"
        '
        'ToolStripItalic
        '
        Me.ToolStripItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripItalic.Image = My.Resources.Resources.Italic1
        Me.ToolStripItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripItalic.Name = "ToolStripItalic"
        Me.ToolStripItalic.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripItalic.Text = "Italic"
        '
        'ToolStripUnderline
        '
        Me.ToolStripUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripUnderline.Image = My.Resources.Resources.Underline1
        Me.ToolStripUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripUnderline.Name = "ToolStripUnderline"
        Me.ToolStripUnderline.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripUnderline.Text = "Underline"
        Me.ToolStripUnderline.ToolTipText = "Underline"
        '
        'ToolStripSuperscript
        '
        Me.ToolStripSuperscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSuperscript.Image = My.Resources.Resources.Superscript1
        Me.ToolStripSuperscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSuperscript.Name = "ToolStripSuperscript"
        Me.ToolStripSuperscript.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripSuperscript.Text = "Superscript"
        '
        'ToolStripSubscript
        '
        Me.ToolStripSubscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSubscript.Image = My.Resources.Resources.Subscript1
        Me.ToolStripSubscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSubscript.Name = "ToolStripSubscript"
        Me.ToolStripSubscript.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripSubscript.Text = "Subscript"
        '
        'ToolStripClearFormatting
        '
        Me.ToolStripClearFormatting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripClearFormatting.Image = My.Resources.Resources.Formatting_Remove
        Me.ToolStripClearFormatting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripClearFormatting.Name = "ToolStripClearFormatting"
        Me.ToolStripClearFormatting.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripClearFormatting.Text = "Clear Formatting"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripZoomOut
        '
        Me.ToolStripZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripZoomOut.Image = My.Resources.Resources.Zoom_Out
        Me.ToolStripZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripZoomOut.Name = "ToolStripZoomOut"
        Me.ToolStripZoomOut.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripZoomOut.Text = "Zoom Out"
        '
        'ToolStripZoomIn
        '
        Me.ToolStripZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripZoomIn.Image = My.Resources.Resources.Zoom_In
        Me.ToolStripZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripZoomIn.Name = "ToolStripZoomIn"
        Me.ToolStripZoomIn.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripZoomIn.Text = "Zoom In"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSpellCheck
        '
        Me.ToolStripSpellCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSpellCheck.Image = My.Resources.Resources.Spell_Check
        Me.ToolStripSpellCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSpellCheck.Name = "ToolStripSpellCheck"
        Me.ToolStripSpellCheck.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripSpellCheck.Text = "Check Spelling"
        '
        'ToolStripButtonThesaurus
        '
        Me.ToolStripButtonThesaurus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonThesaurus.Image = My.Resources.Resources.Thesaurus
        Me.ToolStripButtonThesaurus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonThesaurus.Name = "ToolStripButtonThesaurus"
        Me.ToolStripButtonThesaurus.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButtonThesaurus.Text = "Thesaurus"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 442)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(684, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MySpellingRichTextBoxPrintControl
        '
        Me.MySpellingRichTextBoxPrintControl.AcceptsTab = True
        Me.MySpellingRichTextBoxPrintControl.ContextMenuDefault = Nothing
        Me.MySpellingRichTextBoxPrintControl.ContextMenuStrip = Me.ContextMenuStrip1
        Me.MySpellingRichTextBoxPrintControl.ContextMenuStripDefault = Nothing
        Me.MySpellingRichTextBoxPrintControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MySpellingRichTextBoxPrintControl.Location = New System.Drawing.Point(0, 63)
        Me.MySpellingRichTextBoxPrintControl.Name = "MySpellingRichTextBoxPrintControl"
        Me.MySpellingRichTextBoxPrintControl.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.MySpellingRichTextBoxPrintControl.ShowCutCopyPasteContextMenu = False
        Me.MySpellingRichTextBoxPrintControl.ShowCutCopyPasteContextMenuStrip = False
        Me.MySpellingRichTextBoxPrintControl.ShowSelectionMargin = True
        Me.MySpellingRichTextBoxPrintControl.Size = New System.Drawing.Size(684, 379)
        Me.MySpellingRichTextBoxPrintControl.TabIndex = 4
        Me.MySpellingRichTextBoxPrintControl.Text = ""
        Me.MySpellingRichTextBoxPrintControl.UnderlineYOffset = 0
        Me.MySpellingRichTextBoxPrintControl.UseAccurateBaselineOffsetMethod = False
        Me.MySpellingRichTextBoxPrintControl.UseUndoCompatibleTextAccess = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripCut, Me.ContextMenuStripCopy, Me.ContextMenuStripPaste, Me.ContextMenuStripPasteUnformatted, Me.ToolStripSeparator5, Me.ContextMenuStripSynonyms})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(174, 120)
        '
        'ContextMenuStripCut
        '
        Me.ContextMenuStripCut.Image = My.Resources.Resources.Cut16
        Me.ContextMenuStripCut.Name = "ContextMenuStripCut"
        Me.ContextMenuStripCut.Size = New System.Drawing.Size(173, 22)
        Me.ContextMenuStripCut.Text = "Cu&t"
        '
        'ContextMenuStripCopy
        '
        Me.ContextMenuStripCopy.Image = My.Resources.Resources.Copy16
        Me.ContextMenuStripCopy.Name = "ContextMenuStripCopy"
        Me.ContextMenuStripCopy.Size = New System.Drawing.Size(173, 22)
        Me.ContextMenuStripCopy.Text = "&Copy"
        '
        'ContextMenuStripPaste
        '
        Me.ContextMenuStripPaste.Image = My.Resources.Resources.Paste16
        Me.ContextMenuStripPaste.Name = "ContextMenuStripPaste"
        Me.ContextMenuStripPaste.Size = New System.Drawing.Size(173, 22)
        Me.ContextMenuStripPaste.Text = "&Paste"
        '
        'ContextMenuStripPasteUnformatted
        '
        Me.ContextMenuStripPasteUnformatted.Name = "ContextMenuStripPasteUnformatted"
        Me.ContextMenuStripPasteUnformatted.Size = New System.Drawing.Size(173, 22)
        Me.ContextMenuStripPasteUnformatted.Text = "Paste Unformatted"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(170, 6)
        '
        'ContextMenuStripSynonyms
        '
        Me.ContextMenuStripSynonyms.Name = "ContextMenuStripSynonyms"
        Me.ContextMenuStripSynonyms.Size = New System.Drawing.Size(173, 22)
        Me.ContextMenuStripSynonyms.Text = "Synonyms"
        '
        'RapidSpellAsYouType1
        '
        Me.RapidSpellAsYouType1.AddMenuText = "Add"
        Me.RapidSpellAsYouType1.AllowAnyCase = False
        Me.RapidSpellAsYouType1.AllowMixedCase = False
        Me.RapidSpellAsYouType1.AutoCorrectEnabled = True
        Me.RapidSpellAsYouType1.CheckAsYouType = True
        Me.RapidSpellAsYouType1.CheckCompoundWords = False
        Me.RapidSpellAsYouType1.CheckDisabledTextBoxes = False
        Me.RapidSpellAsYouType1.CheckReadOnlyTextBoxes = False
        Me.RapidSpellAsYouType1.ConsiderationRange = 500
        Me.RapidSpellAsYouType1.ContextMenuStripEnabled = True
        Me.RapidSpellAsYouType1.DictFilePath = Nothing
        Me.RapidSpellAsYouType1.FindCapitalizedSuggestions = False
        Me.RapidSpellAsYouType1.GUILanguage = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpellAsYouType1.IgnoreAllMenuText = "Ignore All"
        Me.RapidSpellAsYouType1.IgnoreCapitalizedWords = False
        Me.RapidSpellAsYouType1.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpellAsYouType1.IgnoreWordsWithDigits = True
        Me.RapidSpellAsYouType1.IgnoreXML = False
        Me.RapidSpellAsYouType1.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpellAsYouType1.LanguageParser = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpellAsYouType1.LookIntoHyphenatedText = True
        Me.RapidSpellAsYouType1.OptionsEnabled = True
        Me.RapidSpellAsYouType1.OptionsFileName = "RapidSpell_UserSettings.xml"
        Me.RapidSpellAsYouType1.OptionsStorageLocation = CType(0, Keyoti.RapidSpell.Options.UserOptions.StorageType)
        Me.RapidSpellAsYouType1.RemoveDuplicateWordText = "Remove duplicate word"
        Me.RapidSpellAsYouType1.SeparateHyphenWords = False
        Me.RapidSpellAsYouType1.ShowAddMenuOption = True
        Me.RapidSpellAsYouType1.ShowCutCopyPasteMenuOnTextBoxBase = True
        Me.RapidSpellAsYouType1.ShowSuggestionsContextMenu = False
        Me.RapidSpellAsYouType1.ShowSuggestionsWhenTextIsSelected = False
        Me.RapidSpellAsYouType1.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.RapidSpellAsYouType1.SuggestSplitWords = True
        Me.RapidSpellAsYouType1.TextBoxBase = Nothing
        Me.RapidSpellAsYouType1.TextComponent = Me.MySpellingRichTextBoxPrintControl
        Me.RapidSpellAsYouType1.UnderlineColor = System.Drawing.Color.Red
        Me.RapidSpellAsYouType1.UnderlineStyle = CType(3, Keyoti.RapidSpell.UnderlineStyle)
        Me.RapidSpellAsYouType1.UpdateAllTextBoxes = True
        Me.RapidSpellAsYouType1.UserDictionaryFile = Nothing
        Me.RapidSpellAsYouType1.V2Parser = True
        Me.RapidSpellAsYouType1.WarnDuplicates = True
        '
        'RapidSpellDialogCoupler1
        '
        Me.RapidSpellDialogCoupler1.RapidSpellAsYouType = Me.RapidSpellAsYouType1
        Me.RapidSpellDialogCoupler1.RapidSpellDialog = Me.RapidSpellDialog1
        '
        'RapidSpellDialog1
        '
        Me.RapidSpellDialog1.AllOperationScope = CType(0, Keyoti.RapidSpell.OperationScope)
        Me.RapidSpellDialog1.AllowAnyCase = False
        Me.RapidSpellDialog1.AllowMixedCase = False
        Me.RapidSpellDialog1.AlwaysShowDialog = False
        Me.RapidSpellDialog1.BackColor = System.Drawing.Color.Empty
        Me.RapidSpellDialog1.CheckCompoundWords = False
        Me.RapidSpellDialog1.CheckDisabledTextBoxes = False
        Me.RapidSpellDialog1.CheckFromStartOfTextOnMultiples = True
        Me.RapidSpellDialog1.CheckReadOnlyTextBoxes = False
        Me.RapidSpellDialog1.ConsiderationRange = 500
        Me.RapidSpellDialog1.ControlBox = True
        Me.RapidSpellDialog1.DictFilePath = Nothing
        Me.RapidSpellDialog1.FindCapitalizedSuggestions = False
        Me.RapidSpellDialog1.ForeColor = System.Drawing.Color.Empty
        Me.RapidSpellDialog1.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.RapidSpellDialog1.GUILanguage = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpellDialog1.Icon = Nothing
        Me.RapidSpellDialog1.IgnoreCapitalizedWords = False
        Me.RapidSpellDialog1.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpellDialog1.IgnoreWordsWithDigits = True
        Me.RapidSpellDialog1.IgnoreXML = False
        Me.RapidSpellDialog1.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpellDialog1.LanguageParser = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpellDialog1.Location = New System.Drawing.Point(300, 200)
        Me.RapidSpellDialog1.LookIntoHyphenatedText = True
        Me.RapidSpellDialog1.MdiParent = Nothing
        Me.RapidSpellDialog1.MinimizeBox = True
        Me.RapidSpellDialog1.Modal = False
        Me.RapidSpellDialog1.ModalAutoDispose = True
        Me.RapidSpellDialog1.ModalOwner = Nothing
        Me.RapidSpellDialog1.OptionsEnabled = True
        Me.RapidSpellDialog1.OptionsFileName = "RapidSpell_UserSettings.xml"
        Me.RapidSpellDialog1.OptionsStorageLocation = CType(0, Keyoti.RapidSpell.Options.UserOptions.StorageType)
        Me.RapidSpellDialog1.QueryTextBoxMultiline = True
        Me.RapidSpellDialog1.SeparateHyphenWords = False
        Me.RapidSpellDialog1.ShowContextSentence = True
        Me.RapidSpellDialog1.ShowFinishedBoxAtEnd = True
        Me.RapidSpellDialog1.ShowInTaskbar = False
        Me.RapidSpellDialog1.ShowOptionForCheckAsYouType = True
        Me.RapidSpellDialog1.ShowOptionsButton = True
        Me.RapidSpellDialog1.ShowUndoButton = True
        Me.RapidSpellDialog1.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Auto
        Me.RapidSpellDialog1.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.RapidSpellDialog1.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.RapidSpellDialog1.SuggestSplitWords = True
        Me.RapidSpellDialog1.TextBoxBaseToCheck = Me.MySpellingRichTextBoxPrintControl
        Me.RapidSpellDialog1.Texts.AddButtonText = "A&dd"
        Me.RapidSpellDialog1.Texts.CancelButtonText = "Canc&el"
        Me.RapidSpellDialog1.Texts.ChangeAllButtonText = "Chan&ge All"
        Me.RapidSpellDialog1.Texts.ChangeButtonText = "&Change"
        Me.RapidSpellDialog1.Texts.CheckCompletePopUpText = "The spelling check is complete."
        Me.RapidSpellDialog1.Texts.CheckCompletePopUpTitle = "Spelling"
        Me.RapidSpellDialog1.Texts.CheckingSpellingText = "Checking Document..."
        Me.RapidSpellDialog1.Texts.DialogTitleText = "Spelling"
        Me.RapidSpellDialog1.Texts.FindingSuggestionsLabelText = "Finding Suggestions..."
        Me.RapidSpellDialog1.Texts.FindSuggestionsLabelText = "Find Suggestions?"
        Me.RapidSpellDialog1.Texts.FinishedCheckingSelectionPopUpText = "Finished checking selection, would you like to check the rest of the text?"
        Me.RapidSpellDialog1.Texts.FinishedCheckingSelectionPopUpTitle = "Finished Checking Selection"
        Me.RapidSpellDialog1.Texts.IgnoreAllButtonText = "Ignore &All"
        Me.RapidSpellDialog1.Texts.IgnoreButtonText = "&Ignore"
        Me.RapidSpellDialog1.Texts.InDictionaryLabelText = "In Dictionary:"
        Me.RapidSpellDialog1.Texts.NoSuggestionsText = "No Suggestions."
        Me.RapidSpellDialog1.Texts.NotInDictionaryLabelText = "Not In Dictionary:"
        Me.RapidSpellDialog1.Texts.OptionsButtonText = "Options..."
        Me.RapidSpellDialog1.Texts.OptionsFormAdvancedSettingsText = "Advanced Settings"
        Me.RapidSpellDialog1.Texts.OptionsFormAlwaysSuggestCorrectionsText = "Always suggest corrections"
        Me.RapidSpellDialog1.Texts.OptionsFormBasicSettingsText = "Basic Settings"
        Me.RapidSpellDialog1.Texts.OptionsFormCancelText = "Cancel"
        Me.RapidSpellDialog1.Texts.OptionsFormCheckAsYouTypeText = "Check spelling as you type"
        Me.RapidSpellDialog1.Texts.OptionsFormIgnoreImproperCaseText = "Ignore improper case (eg. ""australia"", ""tABle"")"
        Me.RapidSpellDialog1.Texts.OptionsFormIgnoreInternetAddressesText = "Ignore internet addresses and emails"
        Me.RapidSpellDialog1.Texts.OptionsFormIgnoreWordsInUppercaseText = "Ignore words in UPPERCASE"
        Me.RapidSpellDialog1.Texts.OptionsFormIgnoreWordsWithNumbersText = "Ignore words with numbers"
        Me.RapidSpellDialog1.Texts.OptionsFormOKText = "OK"
        Me.RapidSpellDialog1.Texts.OptionsFormRecheckTextText = "Recheck Text"
        Me.RapidSpellDialog1.Texts.OptionsFormSuggestFromMainDictionaryOnlyText = "Suggest from main dictionary only"
        Me.RapidSpellDialog1.Texts.OptionsFormTitleText = "Spelling"
        Me.RapidSpellDialog1.Texts.OptionsFormUserDictionaryEditText = "User Dictionary..."
        Me.RapidSpellDialog1.Texts.RemoveDuplicateWordText = "Remove duplicate word"
        Me.RapidSpellDialog1.Texts.ResumeButtonText = "&Resume"
        Me.RapidSpellDialog1.Texts.SuggestionsLabelText = "Suggestions:"
        Me.RapidSpellDialog1.Texts.UndoButtonText = "Undo"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormAddText = "Add"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormCancelText = "Cancel"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormContentsText = "User Dictionary Contents"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormDeleteText = "Delete"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormDictionaryLabelText = "Dictionary:"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormOKText = "OK"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormTitleText = "User Dictionary"
        Me.RapidSpellDialog1.Texts.UserDictionaryFormWordLabelText = "Word:"
        Me.RapidSpellDialog1.ThirdPartyTextComponentToCheck = Nothing
        Me.RapidSpellDialog1.TopLevel = True
        Me.RapidSpellDialog1.TopMost = False
        Me.RapidSpellDialog1.UserDictionaryFile = Nothing
        Me.RapidSpellDialog1.V2Parser = True
        Me.RapidSpellDialog1.WarnDuplicates = True
        '
        'Thesaurus1
        '
        Me.Thesaurus1.DialogFormProvider = DefaultDialogFormProvider
        Me.Thesaurus1.TextBoxBase = Me.MySpellingRichTextBoxPrintControl
        Me.Thesaurus1.TextBoxBases = Nothing
        Me.Thesaurus1.ThesaurusControlProvider = DefaultThesaurusControlProvider
        Me.Thesaurus1.ThirdPartyTextComponent = Nothing
        Me.Thesaurus1.ThirdPartyTextComponents = Nothing
        '
        'FormRichTextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(684, 464)
        Me.Controls.Add(Me.MySpellingRichTextBoxPrintControl)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRichTextEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Text"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuItemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripNewDocument As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemSelectFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemBold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemItalic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItemUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripSuperscript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSubscript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripClearFormatting As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemHelpContent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSuperscript As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSubscript As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MySpellingRichTextBoxPrintControl As ZallaLor.AYTRichTextBoxPrintControl.RichTextBoxControl
    Friend WithEvents MenuItemTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RapidSpellAsYouType1 As Keyoti.RapidSpell.RapidSpellAsYouType
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripSynonyms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RapidSpellDialogCoupler1 As Keyoti.RapidSpell.RapidSpellAYTDialogCoupler
    Friend WithEvents RapidSpellDialog1 As Keyoti.RapidSpell.RapidSpellDialog
    Friend WithEvents MenuItemCheckSpelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSpellCheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemAutoCheckSpelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSpellingDictionary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemThesaurus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonThesaurus As System.Windows.Forms.ToolStripButton
    Friend WithEvents Thesaurus1 As Keyoti.Thesaurus.Windows.Thesaurus
    Friend WithEvents ToolStripUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemUnderline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPasteUnformatted As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripPasteUnformatted As System.Windows.Forms.ToolStripMenuItem
End Class
