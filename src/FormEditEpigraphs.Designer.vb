<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditEpigraphs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
            If Not Me.m_StringFormat Is Nothing Then
                Me.m_StringFormat.Dispose()
            End If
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEditEpigraphs))
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Items = New Keyoti.RapidSpell.Grid.AYTDataGridViewTextBoxColumn()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemInsertRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDeleteSelectedRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCheckSpelling = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAutoCheckSpelling = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSpellingDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemThesaurus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemImportCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelpTopics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonCut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSpellchecker = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonThesaurus = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonInsertRow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDeleteSelectedRows = New System.Windows.Forms.ToolStripButton()
        Me.ButtonDone = New System.Windows.Forms.Button()
        Me.DataGridViewSpellingManager1 = New Keyoti.RapidSpell.Grid.DataGridView_AYT_Manager()
        Me.RapidSpellAsYouType1 = New Keyoti.RapidSpell.RapidSpellAsYouType(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeColumns = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Items})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellToolTips = False
        '
        'Items
        '
        Me.Items.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Items, "Items")
        Me.Items.Name = "Items"
        Me.Items.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'MenuStrip
        '
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.ToolStripMenuItemEdit, Me.ToolStripMenuItemTools, Me.ToolStripMenuItemHelp})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripMenuItemFile
        '
        Me.ToolStripMenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNew, Me.ToolStripMenuItemOpen, Me.ToolStripMenuItem1, Me.ToolStripMenuItemSave, Me.ToolStripMenuItemSaveAs, Me.ToolStripSeparator3, Me.ToolStripMenuItemPrint, Me.ToolStripMenuItemPrintPreview, Me.ToolStripMenuItem2, Me.ToolStripMenuItemExit})
        Me.ToolStripMenuItemFile.Name = "ToolStripMenuItemFile"
        resources.ApplyResources(Me.ToolStripMenuItemFile, "ToolStripMenuItemFile")
        '
        'ToolStripMenuItemNew
        '
        Me.ToolStripMenuItemNew.Image = My.Resources._New
        resources.ApplyResources(Me.ToolStripMenuItemNew, "ToolStripMenuItemNew")
        Me.ToolStripMenuItemNew.Name = "ToolStripMenuItemNew"
        '
        'ToolStripMenuItemOpen
        '
        Me.ToolStripMenuItemOpen.Image = My.Resources.Open32
        resources.ApplyResources(Me.ToolStripMenuItemOpen, "ToolStripMenuItemOpen")
        Me.ToolStripMenuItemOpen.Name = "ToolStripMenuItemOpen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItemSave
        '
        resources.ApplyResources(Me.ToolStripMenuItemSave, "ToolStripMenuItemSave")
        Me.ToolStripMenuItemSave.Image = My.Resources.Save
        Me.ToolStripMenuItemSave.Name = "ToolStripMenuItemSave"
        '
        'ToolStripMenuItemSaveAs
        '
        Me.ToolStripMenuItemSaveAs.Name = "ToolStripMenuItemSaveAs"
        resources.ApplyResources(Me.ToolStripMenuItemSaveAs, "ToolStripMenuItemSaveAs")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripMenuItemPrint
        '
        resources.ApplyResources(Me.ToolStripMenuItemPrint, "ToolStripMenuItemPrint")
        Me.ToolStripMenuItemPrint.Image = My.Resources.Print
        Me.ToolStripMenuItemPrint.Name = "ToolStripMenuItemPrint"
        '
        'ToolStripMenuItemPrintPreview
        '
        resources.ApplyResources(Me.ToolStripMenuItemPrintPreview, "ToolStripMenuItemPrintPreview")
        Me.ToolStripMenuItemPrintPreview.Image = My.Resources.Preview
        Me.ToolStripMenuItemPrintPreview.Name = "ToolStripMenuItemPrintPreview"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        resources.ApplyResources(Me.ToolStripMenuItemExit, "ToolStripMenuItemExit")
        '
        'ToolStripMenuItemEdit
        '
        Me.ToolStripMenuItemEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCut, Me.ToolStripMenuItemCopy, Me.ToolStripMenuItemPaste, Me.ToolStripMenuItem4, Me.ToolStripMenuItemInsertRow, Me.ToolStripMenuItemDeleteSelectedRows})
        Me.ToolStripMenuItemEdit.Name = "ToolStripMenuItemEdit"
        resources.ApplyResources(Me.ToolStripMenuItemEdit, "ToolStripMenuItemEdit")
        '
        'ToolStripMenuItemCut
        '
        resources.ApplyResources(Me.ToolStripMenuItemCut, "ToolStripMenuItemCut")
        Me.ToolStripMenuItemCut.Image = My.Resources.Cut
        Me.ToolStripMenuItemCut.Name = "ToolStripMenuItemCut"
        '
        'ToolStripMenuItemCopy
        '
        resources.ApplyResources(Me.ToolStripMenuItemCopy, "ToolStripMenuItemCopy")
        Me.ToolStripMenuItemCopy.Image = My.Resources.Copy
        Me.ToolStripMenuItemCopy.Name = "ToolStripMenuItemCopy"
        '
        'ToolStripMenuItemPaste
        '
        resources.ApplyResources(Me.ToolStripMenuItemPaste, "ToolStripMenuItemPaste")
        Me.ToolStripMenuItemPaste.Image = My.Resources.Paste
        Me.ToolStripMenuItemPaste.Name = "ToolStripMenuItemPaste"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'ToolStripMenuItemInsertRow
        '
        resources.ApplyResources(Me.ToolStripMenuItemInsertRow, "ToolStripMenuItemInsertRow")
        Me.ToolStripMenuItemInsertRow.Image = My.Resources.Table_Insert_Row_Above
        Me.ToolStripMenuItemInsertRow.Name = "ToolStripMenuItemInsertRow"
        '
        'ToolStripMenuItemDeleteSelectedRows
        '
        resources.ApplyResources(Me.ToolStripMenuItemDeleteSelectedRows, "ToolStripMenuItemDeleteSelectedRows")
        Me.ToolStripMenuItemDeleteSelectedRows.Image = My.Resources.Table_Delete_Row
        Me.ToolStripMenuItemDeleteSelectedRows.Name = "ToolStripMenuItemDeleteSelectedRows"
        '
        'ToolStripMenuItemTools
        '
        Me.ToolStripMenuItemTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCheckSpelling, Me.ToolStripMenuItemAutoCheckSpelling, Me.ToolStripMenuItemSpellingDictionary, Me.ToolStripSeparator5, Me.ToolStripMenuItemThesaurus, Me.ToolStripMenuItem5, Me.ToolStripMenuItemImportCollection, Me.ToolStripSeparator1, Me.ToolStripMenuItemOptions})
        Me.ToolStripMenuItemTools.Name = "ToolStripMenuItemTools"
        resources.ApplyResources(Me.ToolStripMenuItemTools, "ToolStripMenuItemTools")
        '
        'ToolStripMenuItemCheckSpelling
        '
        resources.ApplyResources(Me.ToolStripMenuItemCheckSpelling, "ToolStripMenuItemCheckSpelling")
        Me.ToolStripMenuItemCheckSpelling.Image = My.Resources.Spell_Check
        Me.ToolStripMenuItemCheckSpelling.Name = "ToolStripMenuItemCheckSpelling"
        '
        'ToolStripMenuItemAutoCheckSpelling
        '
        Me.ToolStripMenuItemAutoCheckSpelling.Checked = True
        Me.ToolStripMenuItemAutoCheckSpelling.CheckOnClick = True
        Me.ToolStripMenuItemAutoCheckSpelling.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.ToolStripMenuItemAutoCheckSpelling, "ToolStripMenuItemAutoCheckSpelling")
        Me.ToolStripMenuItemAutoCheckSpelling.Name = "ToolStripMenuItemAutoCheckSpelling"
        '
        'ToolStripMenuItemSpellingDictionary
        '
        Me.ToolStripMenuItemSpellingDictionary.Name = "ToolStripMenuItemSpellingDictionary"
        resources.ApplyResources(Me.ToolStripMenuItemSpellingDictionary, "ToolStripMenuItemSpellingDictionary")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripMenuItemThesaurus
        '
        Me.ToolStripMenuItemThesaurus.Image = My.Resources.Thesaurus
        Me.ToolStripMenuItemThesaurus.Name = "ToolStripMenuItemThesaurus"
        resources.ApplyResources(Me.ToolStripMenuItemThesaurus, "ToolStripMenuItemThesaurus")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ToolStripMenuItemImportCollection
        '
        Me.ToolStripMenuItemImportCollection.Image = My.Resources.Import_Text
        Me.ToolStripMenuItemImportCollection.Name = "ToolStripMenuItemImportCollection"
        resources.ApplyResources(Me.ToolStripMenuItemImportCollection, "ToolStripMenuItemImportCollection")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripMenuItemOptions
        '
        Me.ToolStripMenuItemOptions.Name = "ToolStripMenuItemOptions"
        resources.ApplyResources(Me.ToolStripMenuItemOptions, "ToolStripMenuItemOptions")
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHelpTopics})
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        resources.ApplyResources(Me.ToolStripMenuItemHelp, "ToolStripMenuItemHelp")
        '
        'ToolStripMenuItemHelpTopics
        '
        Me.ToolStripMenuItemHelpTopics.Image = My.Resources.Help_2
        Me.ToolStripMenuItemHelpTopics.Name = "ToolStripMenuItemHelpTopics"
        resources.ApplyResources(Me.ToolStripMenuItemHelpTopics, "ToolStripMenuItemHelpTopics")
        '
        'ToolStrip
        '
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNew, Me.ToolStripButtonOpen, Me.ToolStripButtonSave, Me.ToolStripSeparator9, Me.ToolStripButtonCut, Me.ToolStripButtonCopy, Me.ToolStripButtonPaste, Me.ToolStripSeparator2, Me.ToolStripButtonSpellchecker, Me.ToolStripButtonThesaurus, Me.ToolStripSeparator4, Me.ToolStripButtonInsertRow, Me.ToolStripButtonDeleteSelectedRows})
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip.Stretch = True
        '
        'ToolStripButtonNew
        '
        Me.ToolStripButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNew.Image = My.Resources._New
        resources.ApplyResources(Me.ToolStripButtonNew, "ToolStripButtonNew")
        Me.ToolStripButtonNew.Name = "ToolStripButtonNew"
        '
        'ToolStripButtonOpen
        '
        Me.ToolStripButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpen.Image = My.Resources.Open32
        resources.ApplyResources(Me.ToolStripButtonOpen, "ToolStripButtonOpen")
        Me.ToolStripButtonOpen.Name = "ToolStripButtonOpen"
        '
        'ToolStripButtonSave
        '
        Me.ToolStripButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonSave, "ToolStripButtonSave")
        Me.ToolStripButtonSave.Image = My.Resources.Save
        Me.ToolStripButtonSave.Name = "ToolStripButtonSave"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'ToolStripButtonCut
        '
        Me.ToolStripButtonCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCut, "ToolStripButtonCut")
        Me.ToolStripButtonCut.Image = My.Resources.Cut
        Me.ToolStripButtonCut.Name = "ToolStripButtonCut"
        '
        'ToolStripButtonCopy
        '
        Me.ToolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCopy, "ToolStripButtonCopy")
        Me.ToolStripButtonCopy.Image = My.Resources.Copy
        Me.ToolStripButtonCopy.Name = "ToolStripButtonCopy"
        '
        'ToolStripButtonPaste
        '
        Me.ToolStripButtonPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonPaste, "ToolStripButtonPaste")
        Me.ToolStripButtonPaste.Image = My.Resources.Paste
        Me.ToolStripButtonPaste.Name = "ToolStripButtonPaste"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripButtonSpellchecker
        '
        Me.ToolStripButtonSpellchecker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonSpellchecker, "ToolStripButtonSpellchecker")
        Me.ToolStripButtonSpellchecker.Image = My.Resources.Spell_Check
        Me.ToolStripButtonSpellchecker.Name = "ToolStripButtonSpellchecker"
        '
        'ToolStripButtonThesaurus
        '
        Me.ToolStripButtonThesaurus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonThesaurus.Image = My.Resources.Thesaurus
        resources.ApplyResources(Me.ToolStripButtonThesaurus, "ToolStripButtonThesaurus")
        Me.ToolStripButtonThesaurus.Name = "ToolStripButtonThesaurus"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ToolStripButtonInsertRow
        '
        Me.ToolStripButtonInsertRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonInsertRow, "ToolStripButtonInsertRow")
        Me.ToolStripButtonInsertRow.Image = My.Resources.Table_Insert_Row_Above
        Me.ToolStripButtonInsertRow.Name = "ToolStripButtonInsertRow"
        '
        'ToolStripButtonDeleteSelectedRows
        '
        Me.ToolStripButtonDeleteSelectedRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonDeleteSelectedRows, "ToolStripButtonDeleteSelectedRows")
        Me.ToolStripButtonDeleteSelectedRows.Image = My.Resources.Table_Delete_Row
        Me.ToolStripButtonDeleteSelectedRows.Name = "ToolStripButtonDeleteSelectedRows"
        '
        'ButtonDone
        '
        resources.ApplyResources(Me.ButtonDone, "ButtonDone")
        Me.ButtonDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.UseVisualStyleBackColor = True
        '
        'DataGridViewSpellingManager1
        '
        Me.DataGridViewSpellingManager1.DataGridView = Me.DataGridView1
        Me.DataGridViewSpellingManager1.RapidSpellAsYouType = Me.RapidSpellAsYouType1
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
        Me.RapidSpellAsYouType1.GUILanguage = Keyoti.RapidSpell.LanguageType.English
        Me.RapidSpellAsYouType1.IgnoreAllMenuText = "Ignore All"
        Me.RapidSpellAsYouType1.IgnoreCapitalizedWords = False
        Me.RapidSpellAsYouType1.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpellAsYouType1.IgnoreWordsWithDigits = True
        Me.RapidSpellAsYouType1.IgnoreXML = False
        Me.RapidSpellAsYouType1.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpellAsYouType1.LanguageParser = Keyoti.RapidSpell.LanguageType.English
        Me.RapidSpellAsYouType1.LookIntoHyphenatedText = True
        Me.RapidSpellAsYouType1.OptionsEnabled = True
        Me.RapidSpellAsYouType1.OptionsFileName = "RapidSpell_UserSettings.xml"
        Me.RapidSpellAsYouType1.OptionsStorageLocation = Keyoti.RapidSpell.Options.UserOptions.StorageType.UserAppDataPath
        Me.RapidSpellAsYouType1.RemoveDuplicateWordText = "Remove duplicate word"
        Me.RapidSpellAsYouType1.SeparateHyphenWords = False
        Me.RapidSpellAsYouType1.ShowAddMenuOption = True
        Me.RapidSpellAsYouType1.ShowCutCopyPasteMenuOnTextBoxBase = True
        Me.RapidSpellAsYouType1.ShowSuggestionsContextMenu = True
        Me.RapidSpellAsYouType1.ShowSuggestionsWhenTextIsSelected = False
        Me.RapidSpellAsYouType1.SuggestionsMethod = Keyoti.RapidSpell.SuggestionsMethodType.HashingSuggestions
        Me.RapidSpellAsYouType1.SuggestSplitWords = True
        Me.RapidSpellAsYouType1.TextBoxBase = Nothing
        Me.RapidSpellAsYouType1.TextComponent = Nothing
        Me.RapidSpellAsYouType1.UnderlineColor = System.Drawing.Color.Red
        Me.RapidSpellAsYouType1.UnderlineStyle = Keyoti.RapidSpell.UnderlineStyle.DotOnBaseline
        Me.RapidSpellAsYouType1.UpdateAllTextBoxes = True
        Me.RapidSpellAsYouType1.UserDictionaryFile = Nothing
        Me.RapidSpellAsYouType1.V2Parser = True
        Me.RapidSpellAsYouType1.WarnDuplicates = True
        '
        'PrintDocument1
        '
        '
        'FormEditEpigraphs
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEditEpigraphs"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.[Show]
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDeleteSelectedRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCheckSpelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAutoCheckSpelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemImportCollection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelpTopics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonSpellchecker As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonDeleteSelectedRows As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItemSpellingDictionary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewSpellingManager1 As Keyoti.RapidSpell.Grid.DataGridView_AYT_Manager
    Friend WithEvents RapidSpellAsYouType1 As Keyoti.RapidSpell.RapidSpellAsYouType
    Friend WithEvents Items As Keyoti.RapidSpell.Grid.AYTDataGridViewTextBoxColumn
    Friend WithEvents ToolStripMenuItemThesaurus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonThesaurus As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemInsertRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonInsertRow As System.Windows.Forms.ToolStripButton
End Class
