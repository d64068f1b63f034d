<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizard
    Inherits Crownwood.DotNetMagic.Forms.WizardDialog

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

    Friend WithEvents LabelFinish As System.Windows.Forms.Label
    Friend WithEvents Welcome As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents Finish As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents WordlistCreate As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents WordlistSelect As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelContinue As System.Windows.Forms.Label
    Friend WithEvents LabelWordlists As System.Windows.Forms.Label
    Friend WithEvents ListBoxWordlistFiles As System.Windows.Forms.ListBox
    Friend WithEvents RadioButtonCreateWordlist As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSelectWordlist As System.Windows.Forms.RadioButton
    Friend WithEvents LabelWordlist As System.Windows.Forms.Label
    Friend WithEvents LabelWordlistName As System.Windows.Forms.Label
    Friend WithEvents TextBoxWordlistName As System.Windows.Forms.TextBox
    Friend WithEvents PanelWorksheets As System.Windows.Forms.Panel
    Friend WithEvents TreeViewWorksheets As System.Windows.Forms.TreeView
    Friend WithEvents TextCreate As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents TextSelect As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents SentenceSelect As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents WordlistChoice As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents Worksheets As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents SentenceChoice As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents SentenceCreate As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents TextChoice As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents RadioButtonSelectSentence As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCreateSentence As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelWordlistFiles As System.Windows.Forms.Panel
    Friend WithEvents LabelSentenceCollections As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelTextSelections As System.Windows.Forms.Panel
    Friend WithEvents ListBoxTextSelections As System.Windows.Forms.ListBox
    Friend WithEvents LabelTipWordlistEditor As System.Windows.Forms.Label
    Friend WithEvents LabelAddWordItem As System.Windows.Forms.Label
    Friend WithEvents TextBoxSentenceCollectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LabelWorksheets As System.Windows.Forms.Label
    Friend WithEvents TextBoxTextSelectionName As System.Windows.Forms.TextBox
    Friend WithEvents PanelSentenceCollections As System.Windows.Forms.Panel
    Friend WithEvents ListBoxSentenceCollections As System.Windows.Forms.ListBox
    Friend WithEvents WorksheetOptions As Crownwood.DotNetMagic.Controls.WizardPage
    Friend WithEvents TextBoxWorksheetTitle As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonCreateText As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSelectText As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWizard))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Welcome = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.LabelContinue = New System.Windows.Forms.Label
        Me.WordlistSelect = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.LabelWordlists = New System.Windows.Forms.Label
        Me.PanelWordlistFiles = New System.Windows.Forms.Panel
        Me.ListBoxWordlistFiles = New System.Windows.Forms.ListBox
        Me.Finish = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LabelFinish = New System.Windows.Forms.Label
        Me.WordlistChoice = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.RadioButtonCreateWordlist = New System.Windows.Forms.RadioButton
        Me.RadioButtonSelectWordlist = New System.Windows.Forms.RadioButton
        Me.WordlistCreate = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.DataGridViewWords = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Level = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Classification = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Clue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LabelTipWordlistEditor = New System.Windows.Forms.Label
        Me.LabelAddWordItem = New System.Windows.Forms.Label
        Me.LabelWordlist = New System.Windows.Forms.Label
        Me.LabelWordlistName = New System.Windows.Forms.Label
        Me.TextBoxWordlistName = New System.Windows.Forms.TextBox
        Me.Worksheets = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.LabelWorksheets = New System.Windows.Forms.Label
        Me.PanelWorksheets = New System.Windows.Forms.Panel
        Me.TreeViewWorksheets = New System.Windows.Forms.TreeView
        Me.SentenceChoice = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.RadioButtonCreateSentence = New System.Windows.Forms.RadioButton
        Me.RadioButtonSelectSentence = New System.Windows.Forms.RadioButton
        Me.SentenceCreate = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.DataGridViewSentences = New System.Windows.Forms.DataGridView
        Me.Sentence = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxSentenceCollectionName = New System.Windows.Forms.TextBox
        Me.TextChoice = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.RadioButtonCreateText = New System.Windows.Forms.RadioButton
        Me.RadioButtonSelectText = New System.Windows.Forms.RadioButton
        Me.TextCreate = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.PanelRichTextBox = New System.Windows.Forms.Panel
        Me.RichTextBoxSelection = New System.Windows.Forms.RichTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBoxTextSelectionName = New System.Windows.Forms.TextBox
        Me.TextSelect = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.PanelTextSelections = New System.Windows.Forms.Panel
        Me.ListBoxTextSelections = New System.Windows.Forms.ListBox
        Me.SentenceSelect = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.LabelSentenceCollections = New System.Windows.Forms.Label
        Me.PanelSentenceCollections = New System.Windows.Forms.Panel
        Me.ListBoxSentenceCollections = New System.Windows.Forms.ListBox
        Me.WorksheetOptions = New Crownwood.DotNetMagic.Controls.WizardPage
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBoxWorksheetTitle = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Welcome.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WordlistSelect.SuspendLayout()
        Me.PanelWordlistFiles.SuspendLayout()
        Me.Finish.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WordlistChoice.SuspendLayout()
        Me.WordlistCreate.SuspendLayout()
        CType(Me.DataGridViewWords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Worksheets.SuspendLayout()
        Me.PanelWorksheets.SuspendLayout()
        Me.SentenceChoice.SuspendLayout()
        Me.SentenceCreate.SuspendLayout()
        CType(Me.DataGridViewSentences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TextChoice.SuspendLayout()
        Me.TextCreate.SuspendLayout()
        Me.PanelRichTextBox.SuspendLayout()
        Me.TextSelect.SuspendLayout()
        Me.PanelTextSelections.SuspendLayout()
        Me.SentenceSelect.SuspendLayout()
        Me.PanelSentenceCollections.SuspendLayout()
        Me.WorksheetOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardControlField
        '
        resources.ApplyResources(Me.WizardControlField, "WizardControlField")
        Me.WizardControlField.HeaderPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.WizardControlField.HeaderPanel.Dock = CType(resources.GetObject("WizardControlField.HeaderPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.WizardControlField.HeaderPanel.Location = CType(resources.GetObject("WizardControlField.HeaderPanel.Location"), System.Drawing.Point)
        Me.WizardControlField.HeaderPanel.Name = "_panelTop"
        Me.WizardControlField.HeaderPanel.Size = CType(resources.GetObject("WizardControlField.HeaderPanel.Size"), System.Drawing.Size)
        Me.WizardControlField.HeaderPanel.TabIndex = CType(resources.GetObject("WizardControlField.HeaderPanel.TabIndex"), Integer)
        Me.WizardControlField.Picture = Nothing
        Me.WizardControlField.SelectedIndex = 0
        Me.WizardControlField.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No
        Me.WizardControlField.Style = Crownwood.DotNetMagic.Common.VisualStyle.Office2007System
        Me.WizardControlField.SubTitleFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardControlField.TitleFont = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardControlField.TrailerPanel.BackColor = System.Drawing.SystemColors.Control
        Me.WizardControlField.TrailerPanel.Dock = CType(resources.GetObject("WizardControlField.TrailerPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.WizardControlField.TrailerPanel.Location = CType(resources.GetObject("WizardControlField.TrailerPanel.Location"), System.Drawing.Point)
        Me.WizardControlField.TrailerPanel.Name = "_panelBottom"
        Me.WizardControlField.TrailerPanel.Size = CType(resources.GetObject("WizardControlField.TrailerPanel.Size"), System.Drawing.Size)
        Me.WizardControlField.TrailerPanel.TabIndex = CType(resources.GetObject("WizardControlField.TrailerPanel.TabIndex"), Integer)
        Me.WizardControlField.WizardPages.AddRange(New Crownwood.DotNetMagic.Controls.WizardPage() {Me.Welcome, Me.Worksheets, Me.WordlistChoice, Me.WordlistCreate, Me.WordlistSelect, Me.SentenceChoice, Me.SentenceCreate, Me.SentenceSelect, Me.TextChoice, Me.TextCreate, Me.TextSelect, Me.WorksheetOptions, Me.Finish})
        '
        'Welcome
        '
        resources.ApplyResources(Me.Welcome, "Welcome")
        Me.Welcome.Controls.Add(Me.PictureBox2)
        Me.Welcome.Controls.Add(Me.LabelContinue)
        Me.Welcome.FullPage = False
        Me.Welcome.InactiveBackColor = System.Drawing.Color.Empty
        Me.Welcome.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.Welcome.InactiveTextColor = System.Drawing.Color.Empty
        Me.Welcome.Name = "Welcome"
        Me.Welcome.SelectBackColor = System.Drawing.Color.Empty
        Me.Welcome.SelectTextBackColor = System.Drawing.Color.Empty
        Me.Welcome.SelectTextColor = System.Drawing.Color.Empty
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = My.Resources.Resources.wizardsplash
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'LabelContinue
        '
        resources.ApplyResources(Me.LabelContinue, "LabelContinue")
        Me.LabelContinue.Name = "LabelContinue"
        '
        'WordlistSelect
        '
        resources.ApplyResources(Me.WordlistSelect, "WordlistSelect")
        Me.WordlistSelect.Controls.Add(Me.LabelWordlists)
        Me.WordlistSelect.Controls.Add(Me.PanelWordlistFiles)
        Me.WordlistSelect.FullPage = False
        Me.WordlistSelect.InactiveBackColor = System.Drawing.Color.Empty
        Me.WordlistSelect.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.WordlistSelect.InactiveTextColor = System.Drawing.Color.Empty
        Me.WordlistSelect.Name = "WordlistSelect"
        Me.WordlistSelect.SelectBackColor = System.Drawing.Color.Empty
        Me.WordlistSelect.Selected = False
        Me.WordlistSelect.SelectTextBackColor = System.Drawing.Color.Empty
        Me.WordlistSelect.SelectTextColor = System.Drawing.Color.Empty
        '
        'LabelWordlists
        '
        resources.ApplyResources(Me.LabelWordlists, "LabelWordlists")
        Me.LabelWordlists.Name = "LabelWordlists"
        '
        'PanelWordlistFiles
        '
        resources.ApplyResources(Me.PanelWordlistFiles, "PanelWordlistFiles")
        Me.PanelWordlistFiles.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelWordlistFiles.Controls.Add(Me.ListBoxWordlistFiles)
        Me.PanelWordlistFiles.Name = "PanelWordlistFiles"
        '
        'ListBoxWordlistFiles
        '
        Me.ListBoxWordlistFiles.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListBoxWordlistFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.ListBoxWordlistFiles, "ListBoxWordlistFiles")
        Me.ListBoxWordlistFiles.Name = "ListBoxWordlistFiles"
        Me.ListBoxWordlistFiles.Sorted = True
        '
        'Finish
        '
        resources.ApplyResources(Me.Finish, "Finish")
        Me.Finish.Controls.Add(Me.PictureBox1)
        Me.Finish.Controls.Add(Me.LabelFinish)
        Me.Finish.FullPage = False
        Me.Finish.InactiveBackColor = System.Drawing.Color.Empty
        Me.Finish.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.Finish.InactiveTextColor = System.Drawing.Color.Empty
        Me.Finish.Name = "Finish"
        Me.Finish.SelectBackColor = System.Drawing.Color.Empty
        Me.Finish.Selected = False
        Me.Finish.SelectTextBackColor = System.Drawing.Color.Empty
        Me.Finish.SelectTextColor = System.Drawing.Color.Empty
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.wizardsplash
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'LabelFinish
        '
        resources.ApplyResources(Me.LabelFinish, "LabelFinish")
        Me.LabelFinish.Name = "LabelFinish"
        '
        'WordlistChoice
        '
        resources.ApplyResources(Me.WordlistChoice, "WordlistChoice")
        Me.WordlistChoice.Controls.Add(Me.RadioButtonCreateWordlist)
        Me.WordlistChoice.Controls.Add(Me.RadioButtonSelectWordlist)
        Me.WordlistChoice.FullPage = False
        Me.WordlistChoice.InactiveBackColor = System.Drawing.Color.Empty
        Me.WordlistChoice.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.WordlistChoice.InactiveTextColor = System.Drawing.Color.Empty
        Me.WordlistChoice.Name = "WordlistChoice"
        Me.WordlistChoice.SelectBackColor = System.Drawing.Color.Empty
        Me.WordlistChoice.Selected = False
        Me.WordlistChoice.SelectTextBackColor = System.Drawing.Color.Empty
        Me.WordlistChoice.SelectTextColor = System.Drawing.Color.Empty
        '
        'RadioButtonCreateWordlist
        '
        resources.ApplyResources(Me.RadioButtonCreateWordlist, "RadioButtonCreateWordlist")
        Me.RadioButtonCreateWordlist.Name = "RadioButtonCreateWordlist"
        '
        'RadioButtonSelectWordlist
        '
        Me.RadioButtonSelectWordlist.Checked = True
        resources.ApplyResources(Me.RadioButtonSelectWordlist, "RadioButtonSelectWordlist")
        Me.RadioButtonSelectWordlist.Name = "RadioButtonSelectWordlist"
        Me.RadioButtonSelectWordlist.TabStop = True
        '
        'WordlistCreate
        '
        resources.ApplyResources(Me.WordlistCreate, "WordlistCreate")
        Me.WordlistCreate.Controls.Add(Me.DataGridViewWords)
        Me.WordlistCreate.Controls.Add(Me.LabelTipWordlistEditor)
        Me.WordlistCreate.Controls.Add(Me.LabelAddWordItem)
        Me.WordlistCreate.Controls.Add(Me.LabelWordlist)
        Me.WordlistCreate.Controls.Add(Me.LabelWordlistName)
        Me.WordlistCreate.Controls.Add(Me.TextBoxWordlistName)
        Me.WordlistCreate.FullPage = False
        Me.WordlistCreate.InactiveBackColor = System.Drawing.Color.Empty
        Me.WordlistCreate.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.WordlistCreate.InactiveTextColor = System.Drawing.Color.Empty
        Me.WordlistCreate.Name = "WordlistCreate"
        Me.WordlistCreate.SelectBackColor = System.Drawing.Color.Empty
        Me.WordlistCreate.Selected = False
        Me.WordlistCreate.SelectTextBackColor = System.Drawing.Color.Empty
        Me.WordlistCreate.SelectTextColor = System.Drawing.Color.Empty
        '
        'DataGridViewWords
        '
        Me.DataGridViewWords.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewWords.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewWords.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewWords.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewWords.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridViewWords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewWords.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridViewWords.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewWords.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Level, Me.Classification, Me.Clue})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewWords.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewWords.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DataGridViewWords, "DataGridViewWords")
        Me.DataGridViewWords.Name = "DataGridViewWords"
        Me.DataGridViewWords.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridViewWords.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewWords.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewWords.ShowCellToolTips = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'Level
        '
        resources.ApplyResources(Me.Level, "Level")
        Me.Level.Name = "Level"
        '
        'Classification
        '
        resources.ApplyResources(Me.Classification, "Classification")
        Me.Classification.Name = "Classification"
        '
        'Clue
        '
        resources.ApplyResources(Me.Clue, "Clue")
        Me.Clue.Name = "Clue"
        '
        'LabelTipWordlistEditor
        '
        resources.ApplyResources(Me.LabelTipWordlistEditor, "LabelTipWordlistEditor")
        Me.LabelTipWordlistEditor.Name = "LabelTipWordlistEditor"
        '
        'LabelAddWordItem
        '
        resources.ApplyResources(Me.LabelAddWordItem, "LabelAddWordItem")
        Me.LabelAddWordItem.Name = "LabelAddWordItem"
        '
        'LabelWordlist
        '
        resources.ApplyResources(Me.LabelWordlist, "LabelWordlist")
        Me.LabelWordlist.BackColor = System.Drawing.SystemColors.Control
        Me.LabelWordlist.Name = "LabelWordlist"
        '
        'LabelWordlistName
        '
        resources.ApplyResources(Me.LabelWordlistName, "LabelWordlistName")
        Me.LabelWordlistName.BackColor = System.Drawing.SystemColors.Control
        Me.LabelWordlistName.Name = "LabelWordlistName"
        '
        'TextBoxWordlistName
        '
        resources.ApplyResources(Me.TextBoxWordlistName, "TextBoxWordlistName")
        Me.TextBoxWordlistName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBoxWordlistName.Name = "TextBoxWordlistName"
        '
        'Worksheets
        '
        resources.ApplyResources(Me.Worksheets, "Worksheets")
        Me.Worksheets.Controls.Add(Me.LabelWorksheets)
        Me.Worksheets.Controls.Add(Me.PanelWorksheets)
        Me.Worksheets.FullPage = False
        Me.Worksheets.InactiveBackColor = System.Drawing.Color.Empty
        Me.Worksheets.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.Worksheets.InactiveTextColor = System.Drawing.Color.Empty
        Me.Worksheets.Name = "Worksheets"
        Me.Worksheets.SelectBackColor = System.Drawing.Color.Empty
        Me.Worksheets.Selected = False
        Me.Worksheets.SelectTextBackColor = System.Drawing.Color.Empty
        Me.Worksheets.SelectTextColor = System.Drawing.Color.Empty
        '
        'LabelWorksheets
        '
        resources.ApplyResources(Me.LabelWorksheets, "LabelWorksheets")
        Me.LabelWorksheets.Name = "LabelWorksheets"
        '
        'PanelWorksheets
        '
        Me.PanelWorksheets.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelWorksheets.Controls.Add(Me.TreeViewWorksheets)
        resources.ApplyResources(Me.PanelWorksheets, "PanelWorksheets")
        Me.PanelWorksheets.Name = "PanelWorksheets"
        '
        'TreeViewWorksheets
        '
        Me.TreeViewWorksheets.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TreeViewWorksheets.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TreeViewWorksheets, "TreeViewWorksheets")
        Me.TreeViewWorksheets.HideSelection = False
        Me.TreeViewWorksheets.Name = "TreeViewWorksheets"
        Me.TreeViewWorksheets.Sorted = True
        '
        'SentenceChoice
        '
        resources.ApplyResources(Me.SentenceChoice, "SentenceChoice")
        Me.SentenceChoice.Controls.Add(Me.RadioButtonCreateSentence)
        Me.SentenceChoice.Controls.Add(Me.RadioButtonSelectSentence)
        Me.SentenceChoice.FullPage = False
        Me.SentenceChoice.InactiveBackColor = System.Drawing.Color.Empty
        Me.SentenceChoice.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.SentenceChoice.InactiveTextColor = System.Drawing.Color.Empty
        Me.SentenceChoice.Name = "SentenceChoice"
        Me.SentenceChoice.SelectBackColor = System.Drawing.Color.Empty
        Me.SentenceChoice.Selected = False
        Me.SentenceChoice.SelectTextBackColor = System.Drawing.Color.Empty
        Me.SentenceChoice.SelectTextColor = System.Drawing.Color.Empty
        '
        'RadioButtonCreateSentence
        '
        resources.ApplyResources(Me.RadioButtonCreateSentence, "RadioButtonCreateSentence")
        Me.RadioButtonCreateSentence.Name = "RadioButtonCreateSentence"
        '
        'RadioButtonSelectSentence
        '
        Me.RadioButtonSelectSentence.Checked = True
        resources.ApplyResources(Me.RadioButtonSelectSentence, "RadioButtonSelectSentence")
        Me.RadioButtonSelectSentence.Name = "RadioButtonSelectSentence"
        Me.RadioButtonSelectSentence.TabStop = True
        '
        'SentenceCreate
        '
        resources.ApplyResources(Me.SentenceCreate, "SentenceCreate")
        Me.SentenceCreate.Controls.Add(Me.DataGridViewSentences)
        Me.SentenceCreate.Controls.Add(Me.Label1)
        Me.SentenceCreate.Controls.Add(Me.Label2)
        Me.SentenceCreate.Controls.Add(Me.Label3)
        Me.SentenceCreate.Controls.Add(Me.Label4)
        Me.SentenceCreate.Controls.Add(Me.TextBoxSentenceCollectionName)
        Me.SentenceCreate.FullPage = False
        Me.SentenceCreate.InactiveBackColor = System.Drawing.Color.Empty
        Me.SentenceCreate.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.SentenceCreate.InactiveTextColor = System.Drawing.Color.Empty
        Me.SentenceCreate.Name = "SentenceCreate"
        Me.SentenceCreate.SelectBackColor = System.Drawing.Color.Empty
        Me.SentenceCreate.Selected = False
        Me.SentenceCreate.SelectTextBackColor = System.Drawing.Color.Empty
        Me.SentenceCreate.SelectTextColor = System.Drawing.Color.Empty
        '
        'DataGridViewSentences
        '
        Me.DataGridViewSentences.AllowUserToOrderColumns = True
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewSentences.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewSentences.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewSentences.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewSentences.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridViewSentences.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewSentences.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridViewSentences.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewSentences.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Sentence})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewSentences.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewSentences.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DataGridViewSentences, "DataGridViewSentences")
        Me.DataGridViewSentences.Name = "DataGridViewSentences"
        Me.DataGridViewSentences.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridViewSentences.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewSentences.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewSentences.ShowCellToolTips = False
        '
        'Sentence
        '
        Me.Sentence.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Sentence, "Sentence")
        Me.Sentence.Name = "Sentence"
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
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Name = "Label4"
        '
        'TextBoxSentenceCollectionName
        '
        resources.ApplyResources(Me.TextBoxSentenceCollectionName, "TextBoxSentenceCollectionName")
        Me.TextBoxSentenceCollectionName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBoxSentenceCollectionName.Name = "TextBoxSentenceCollectionName"
        '
        'TextChoice
        '
        resources.ApplyResources(Me.TextChoice, "TextChoice")
        Me.TextChoice.Controls.Add(Me.RadioButtonCreateText)
        Me.TextChoice.Controls.Add(Me.RadioButtonSelectText)
        Me.TextChoice.FullPage = False
        Me.TextChoice.InactiveBackColor = System.Drawing.Color.Empty
        Me.TextChoice.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.TextChoice.InactiveTextColor = System.Drawing.Color.Empty
        Me.TextChoice.Name = "TextChoice"
        Me.TextChoice.SelectBackColor = System.Drawing.Color.Empty
        Me.TextChoice.Selected = False
        Me.TextChoice.SelectTextBackColor = System.Drawing.Color.Empty
        Me.TextChoice.SelectTextColor = System.Drawing.Color.Empty
        '
        'RadioButtonCreateText
        '
        resources.ApplyResources(Me.RadioButtonCreateText, "RadioButtonCreateText")
        Me.RadioButtonCreateText.Name = "RadioButtonCreateText"
        '
        'RadioButtonSelectText
        '
        Me.RadioButtonSelectText.Checked = True
        resources.ApplyResources(Me.RadioButtonSelectText, "RadioButtonSelectText")
        Me.RadioButtonSelectText.Name = "RadioButtonSelectText"
        Me.RadioButtonSelectText.TabStop = True
        '
        'TextCreate
        '
        resources.ApplyResources(Me.TextCreate, "TextCreate")
        Me.TextCreate.Controls.Add(Me.PanelRichTextBox)
        Me.TextCreate.Controls.Add(Me.Label5)
        Me.TextCreate.Controls.Add(Me.Label7)
        Me.TextCreate.Controls.Add(Me.Label8)
        Me.TextCreate.Controls.Add(Me.TextBoxTextSelectionName)
        Me.TextCreate.FullPage = False
        Me.TextCreate.InactiveBackColor = System.Drawing.Color.Empty
        Me.TextCreate.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.TextCreate.InactiveTextColor = System.Drawing.Color.Empty
        Me.TextCreate.Name = "TextCreate"
        Me.TextCreate.SelectBackColor = System.Drawing.Color.Empty
        Me.TextCreate.Selected = False
        Me.TextCreate.SelectTextBackColor = System.Drawing.Color.Empty
        Me.TextCreate.SelectTextColor = System.Drawing.Color.Empty
        '
        'PanelRichTextBox
        '
        Me.PanelRichTextBox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelRichTextBox.Controls.Add(Me.RichTextBoxSelection)
        resources.ApplyResources(Me.PanelRichTextBox, "PanelRichTextBox")
        Me.PanelRichTextBox.Name = "PanelRichTextBox"
        '
        'RichTextBoxSelection
        '
        Me.RichTextBoxSelection.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBoxSelection, "RichTextBoxSelection")
        Me.RichTextBoxSelection.Name = "RichTextBoxSelection"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Name = "Label8"
        '
        'TextBoxTextSelectionName
        '
        resources.ApplyResources(Me.TextBoxTextSelectionName, "TextBoxTextSelectionName")
        Me.TextBoxTextSelectionName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBoxTextSelectionName.Name = "TextBoxTextSelectionName"
        '
        'TextSelect
        '
        resources.ApplyResources(Me.TextSelect, "TextSelect")
        Me.TextSelect.Controls.Add(Me.Label6)
        Me.TextSelect.Controls.Add(Me.PanelTextSelections)
        Me.TextSelect.FullPage = False
        Me.TextSelect.InactiveBackColor = System.Drawing.Color.Empty
        Me.TextSelect.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.TextSelect.InactiveTextColor = System.Drawing.Color.Empty
        Me.TextSelect.Name = "TextSelect"
        Me.TextSelect.SelectBackColor = System.Drawing.Color.Empty
        Me.TextSelect.Selected = False
        Me.TextSelect.SelectTextBackColor = System.Drawing.Color.Empty
        Me.TextSelect.SelectTextColor = System.Drawing.Color.Empty
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'PanelTextSelections
        '
        resources.ApplyResources(Me.PanelTextSelections, "PanelTextSelections")
        Me.PanelTextSelections.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelTextSelections.Controls.Add(Me.ListBoxTextSelections)
        Me.PanelTextSelections.Name = "PanelTextSelections"
        '
        'ListBoxTextSelections
        '
        Me.ListBoxTextSelections.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListBoxTextSelections.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.ListBoxTextSelections, "ListBoxTextSelections")
        Me.ListBoxTextSelections.Name = "ListBoxTextSelections"
        Me.ListBoxTextSelections.Sorted = True
        '
        'SentenceSelect
        '
        resources.ApplyResources(Me.SentenceSelect, "SentenceSelect")
        Me.SentenceSelect.Controls.Add(Me.LabelSentenceCollections)
        Me.SentenceSelect.Controls.Add(Me.PanelSentenceCollections)
        Me.SentenceSelect.FullPage = False
        Me.SentenceSelect.InactiveBackColor = System.Drawing.Color.Empty
        Me.SentenceSelect.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.SentenceSelect.InactiveTextColor = System.Drawing.Color.Empty
        Me.SentenceSelect.Name = "SentenceSelect"
        Me.SentenceSelect.SelectBackColor = System.Drawing.Color.Empty
        Me.SentenceSelect.Selected = False
        Me.SentenceSelect.SelectTextBackColor = System.Drawing.Color.Empty
        Me.SentenceSelect.SelectTextColor = System.Drawing.Color.Empty
        '
        'LabelSentenceCollections
        '
        resources.ApplyResources(Me.LabelSentenceCollections, "LabelSentenceCollections")
        Me.LabelSentenceCollections.Name = "LabelSentenceCollections"
        '
        'PanelSentenceCollections
        '
        resources.ApplyResources(Me.PanelSentenceCollections, "PanelSentenceCollections")
        Me.PanelSentenceCollections.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelSentenceCollections.Controls.Add(Me.ListBoxSentenceCollections)
        Me.PanelSentenceCollections.Name = "PanelSentenceCollections"
        '
        'ListBoxSentenceCollections
        '
        Me.ListBoxSentenceCollections.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListBoxSentenceCollections.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.ListBoxSentenceCollections, "ListBoxSentenceCollections")
        Me.ListBoxSentenceCollections.Name = "ListBoxSentenceCollections"
        Me.ListBoxSentenceCollections.Sorted = True
        '
        'WorksheetOptions
        '
        resources.ApplyResources(Me.WorksheetOptions, "WorksheetOptions")
        Me.WorksheetOptions.Controls.Add(Me.Label11)
        Me.WorksheetOptions.Controls.Add(Me.TextBoxWorksheetTitle)
        Me.WorksheetOptions.FullPage = False
        Me.WorksheetOptions.InactiveBackColor = System.Drawing.Color.Empty
        Me.WorksheetOptions.InactiveTextBackColor = System.Drawing.Color.Empty
        Me.WorksheetOptions.InactiveTextColor = System.Drawing.Color.Empty
        Me.WorksheetOptions.Name = "WorksheetOptions"
        Me.WorksheetOptions.SelectBackColor = System.Drawing.Color.Empty
        Me.WorksheetOptions.Selected = False
        Me.WorksheetOptions.SelectTextBackColor = System.Drawing.Color.Empty
        Me.WorksheetOptions.SelectTextColor = System.Drawing.Color.Empty
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'TextBoxWorksheetTitle
        '
        Me.TextBoxWorksheetTitle.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.TextBoxWorksheetTitle, "TextBoxWorksheetTitle")
        Me.TextBoxWorksheetTitle.Name = "TextBoxWorksheetTitle"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'FormWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWizard"
        Me.ShowInTaskbar = False
        Me.Style = Crownwood.DotNetMagic.Common.VisualStyle.Office2007System
        Me.TitleMode = Crownwood.DotNetMagic.Forms.WizardDialog.TitleModes.None
        Me.Welcome.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WordlistSelect.ResumeLayout(False)
        Me.PanelWordlistFiles.ResumeLayout(False)
        Me.Finish.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WordlistChoice.ResumeLayout(False)
        Me.WordlistCreate.ResumeLayout(False)
        Me.WordlistCreate.PerformLayout()
        CType(Me.DataGridViewWords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Worksheets.ResumeLayout(False)
        Me.PanelWorksheets.ResumeLayout(False)
        Me.SentenceChoice.ResumeLayout(False)
        Me.SentenceCreate.ResumeLayout(False)
        Me.SentenceCreate.PerformLayout()
        CType(Me.DataGridViewSentences, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TextChoice.ResumeLayout(False)
        Me.TextCreate.ResumeLayout(False)
        Me.TextCreate.PerformLayout()
        Me.PanelRichTextBox.ResumeLayout(False)
        Me.TextSelect.ResumeLayout(False)
        Me.PanelTextSelections.ResumeLayout(False)
        Me.SentenceSelect.ResumeLayout(False)
        Me.PanelSentenceCollections.ResumeLayout(False)
        Me.WorksheetOptions.ResumeLayout(False)
        Me.WorksheetOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewSentences As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewWords As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Level As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Classification As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Clue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Sentence As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PanelRichTextBox As System.Windows.Forms.Panel
    Friend WithEvents RichTextBoxSelection As System.Windows.Forms.RichTextBox
End Class
