Partial Class FormWorkspace
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWorkspace))
        Me.PanelTabBase = New System.Windows.Forms.Panel
        Me.PanelSplitterLineRightSide = New System.Windows.Forms.Panel
        Me.TabControlWorkspace = New Crownwood.DotNetMagic.Controls.TabControl
        Me.SplitterLeft = New System.Windows.Forms.Splitter
        Me.PanelActivities = New System.Windows.Forms.Panel
        Me.TreeViewActivities = New System.Windows.Forms.TreeView
        Me.PanelSetsHeader = New System.Windows.Forms.Panel
        Me.PanelSetsToolStrip = New System.Windows.Forms.Panel
        Me.ToolStripSets = New System.Windows.Forms.ToolStrip
        Me.ButtonCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.ButtonExpandAll = New System.Windows.Forms.ToolStripButton
        Me.PanelLabelExerciseSets = New System.Windows.Forms.Panel
        Me.LabelTitleSets = New System.Windows.Forms.Label
        Me.ButtonHideExerciseSets = New System.Windows.Forms.Button
        Me.PanelHideLeft = New System.Windows.Forms.Panel
        Me.ButtonShowExerciseSets = New System.Windows.Forms.Button
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabelDate = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelSpacer = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelCulture = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelSpacerLeft = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.MyToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonOpen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonWizard = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonPageSetup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonGenerate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonShowAnswers = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonFirstPage = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonPreviousPage = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabelPage = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripButtonNextPage = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonLastPage = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonZoomOut = New System.Windows.Forms.ToolStripButton
        Me.ComboBoxZoom = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripButtonZoomIn = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonTitleGroup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonHeader = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonFooter = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonSelectPicture = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonSelectQuotationOrRiddle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonBackground = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripDropDownButtonEditors = New System.Windows.Forms.ToolStripDropDownButton
        Me.ContextMenuStripEditors = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemWordlistEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSentenceCollectionEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemTextEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemQuotationAndRiddleEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemEditors = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemClose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemPageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPrinter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExportPageAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPdf = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemShowAnswers = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemFirstPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPreviousPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemNextPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemLastPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemShowStartPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFormat = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFont = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemTitleGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHeader = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFooter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBorder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemBackground = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemTools = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemGenerate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemVocabularyWizard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSelectPicture = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSelectQuotationOrRiddle = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemBadWordFilter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemPreferences = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemContents = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemZallaLornologiesOnline = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemZallaLornologiesCommunityForums = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerZoom = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStripTabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllButThisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllWithoutSavingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageListPropertyGrid = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTabBase.SuspendLayout()
        Me.PanelActivities.SuspendLayout()
        Me.PanelSetsHeader.SuspendLayout()
        Me.PanelSetsToolStrip.SuspendLayout()
        Me.ToolStripSets.SuspendLayout()
        Me.PanelLabelExerciseSets.SuspendLayout()
        Me.PanelHideLeft.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.ContextMenuStripEditors.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ContextMenuStripTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTabBase
        '
        Me.PanelTabBase.BackColor = System.Drawing.SystemColors.Control
        Me.PanelTabBase.Controls.Add(Me.PanelSplitterLineRightSide)
        Me.PanelTabBase.Controls.Add(Me.TabControlWorkspace)
        Me.PanelTabBase.Controls.Add(Me.SplitterLeft)
        Me.PanelTabBase.Controls.Add(Me.PanelActivities)
        Me.PanelTabBase.Controls.Add(Me.PanelHideLeft)
        Me.PanelTabBase.Controls.Add(Me.StatusStrip)
        resources.ApplyResources(Me.PanelTabBase, "PanelTabBase")
        Me.PanelTabBase.Name = "PanelTabBase"
        '
        'PanelSplitterLineRightSide
        '
        Me.PanelSplitterLineRightSide.BackColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me.PanelSplitterLineRightSide, "PanelSplitterLineRightSide")
        Me.PanelSplitterLineRightSide.Name = "PanelSplitterLineRightSide"
        '
        'TabControlWorkspace
        '
        resources.ApplyResources(Me.TabControlWorkspace, "TabControlWorkspace")
        Me.TabControlWorkspace.IDE2005TabJoined = False
        Me.TabControlWorkspace.Multiline = True
        Me.TabControlWorkspace.Name = "TabControlWorkspace"
        Me.TabControlWorkspace.OfficeDockSides = False
        Me.TabControlWorkspace.PositionTop = True
        Me.TabControlWorkspace.ShowClose = True
        Me.TabControlWorkspace.ShowDropSelect = False
        Me.TabControlWorkspace.Style = Crownwood.DotNetMagic.Common.VisualStyle.Office2003
        Me.TabControlWorkspace.TextTips = True
        Me.TabControlWorkspace.ToolTips = True
        '
        'SplitterLeft
        '
        Me.SplitterLeft.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.SplitterLeft, "SplitterLeft")
        Me.SplitterLeft.Name = "SplitterLeft"
        Me.SplitterLeft.TabStop = False
        '
        'PanelActivities
        '
        Me.PanelActivities.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelActivities.Controls.Add(Me.TreeViewActivities)
        Me.PanelActivities.Controls.Add(Me.PanelSetsHeader)
        resources.ApplyResources(Me.PanelActivities, "PanelActivities")
        Me.PanelActivities.Name = "PanelActivities"
        '
        'TreeViewActivities
        '
        Me.TreeViewActivities.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TreeViewActivities.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TreeViewActivities, "TreeViewActivities")
        Me.TreeViewActivities.Name = "TreeViewActivities"
        Me.TreeViewActivities.Sorted = True
        '
        'PanelSetsHeader
        '
        Me.PanelSetsHeader.Controls.Add(Me.PanelSetsToolStrip)
        Me.PanelSetsHeader.Controls.Add(Me.PanelLabelExerciseSets)
        resources.ApplyResources(Me.PanelSetsHeader, "PanelSetsHeader")
        Me.PanelSetsHeader.Name = "PanelSetsHeader"
        '
        'PanelSetsToolStrip
        '
        Me.PanelSetsToolStrip.Controls.Add(Me.ToolStripSets)
        resources.ApplyResources(Me.PanelSetsToolStrip, "PanelSetsToolStrip")
        Me.PanelSetsToolStrip.Name = "PanelSetsToolStrip"
        '
        'ToolStripSets
        '
        resources.ApplyResources(Me.ToolStripSets, "ToolStripSets")
        Me.ToolStripSets.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripSets.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonCollapseAll, Me.ButtonExpandAll})
        Me.ToolStripSets.Name = "ToolStripSets"
        Me.ToolStripSets.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ButtonCollapseAll
        '
        Me.ButtonCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonCollapseAll.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Collapse_All
        resources.ApplyResources(Me.ButtonCollapseAll, "ButtonCollapseAll")
        Me.ButtonCollapseAll.Name = "ButtonCollapseAll"
        '
        'ButtonExpandAll
        '
        Me.ButtonExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonExpandAll.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Expand_All
        resources.ApplyResources(Me.ButtonExpandAll, "ButtonExpandAll")
        Me.ButtonExpandAll.Name = "ButtonExpandAll"
        '
        'PanelLabelExerciseSets
        '
        Me.PanelLabelExerciseSets.Controls.Add(Me.LabelTitleSets)
        Me.PanelLabelExerciseSets.Controls.Add(Me.ButtonHideExerciseSets)
        resources.ApplyResources(Me.PanelLabelExerciseSets, "PanelLabelExerciseSets")
        Me.PanelLabelExerciseSets.Name = "PanelLabelExerciseSets"
        '
        'LabelTitleSets
        '
        Me.LabelTitleSets.AutoEllipsis = True
        Me.LabelTitleSets.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelTitleSets, "LabelTitleSets")
        Me.LabelTitleSets.Name = "LabelTitleSets"
        '
        'ButtonHideExerciseSets
        '
        Me.ButtonHideExerciseSets.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonHideExerciseSets, "ButtonHideExerciseSets")
        Me.ButtonHideExerciseSets.FlatAppearance.BorderSize = 0
        Me.ButtonHideExerciseSets.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonHideExerciseSets.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.ArrowLeft
        Me.ButtonHideExerciseSets.Name = "ButtonHideExerciseSets"
        Me.MyToolTips.SetToolTip(Me.ButtonHideExerciseSets, resources.GetString("ButtonHideExerciseSets.ToolTip"))
        Me.ButtonHideExerciseSets.UseVisualStyleBackColor = False
        '
        'PanelHideLeft
        '
        Me.PanelHideLeft.BackColor = System.Drawing.SystemColors.Control
        Me.PanelHideLeft.Controls.Add(Me.ButtonShowExerciseSets)
        resources.ApplyResources(Me.PanelHideLeft, "PanelHideLeft")
        Me.PanelHideLeft.ForeColor = System.Drawing.SystemColors.Desktop
        Me.PanelHideLeft.Name = "PanelHideLeft"
        '
        'ButtonShowExerciseSets
        '
        Me.ButtonShowExerciseSets.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonShowExerciseSets, "ButtonShowExerciseSets")
        Me.ButtonShowExerciseSets.FlatAppearance.BorderSize = 0
        Me.ButtonShowExerciseSets.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonShowExerciseSets.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.ArrowRight
        Me.ButtonShowExerciseSets.Name = "ButtonShowExerciseSets"
        Me.MyToolTips.SetToolTip(Me.ButtonShowExerciseSets, resources.GetString("ButtonShowExerciseSets.ToolTip"))
        Me.ButtonShowExerciseSets.UseVisualStyleBackColor = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelDate, Me.ToolStripStatusLabelSpacer, Me.ToolStripStatusLabelCulture, Me.ToolStripStatusLabelSpacerLeft, Me.ToolStripProgressBar})
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.Name = "StatusStrip"
        '
        'ToolStripStatusLabelDate
        '
        Me.ToolStripStatusLabelDate.Name = "ToolStripStatusLabelDate"
        resources.ApplyResources(Me.ToolStripStatusLabelDate, "ToolStripStatusLabelDate")
        '
        'ToolStripStatusLabelSpacer
        '
        resources.ApplyResources(Me.ToolStripStatusLabelSpacer, "ToolStripStatusLabelSpacer")
        Me.ToolStripStatusLabelSpacer.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelSpacer.Name = "ToolStripStatusLabelSpacer"
        '
        'ToolStripStatusLabelCulture
        '
        Me.ToolStripStatusLabelCulture.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCulture.Name = "ToolStripStatusLabelCulture"
        resources.ApplyResources(Me.ToolStripStatusLabelCulture, "ToolStripStatusLabelCulture")
        '
        'ToolStripStatusLabelSpacerLeft
        '
        Me.ToolStripStatusLabelSpacerLeft.Name = "ToolStripStatusLabelSpacerLeft"
        resources.ApplyResources(Me.ToolStripStatusLabelSpacerLeft, "ToolStripStatusLabelSpacerLeft")
        Me.ToolStripStatusLabelSpacerLeft.Spring = True
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.MarqueeAnimationSpeed = 0
        Me.ToolStripProgressBar.Maximum = 10
        Me.ToolStripProgressBar.Minimum = 1
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        resources.ApplyResources(Me.ToolStripProgressBar, "ToolStripProgressBar")
        Me.ToolStripProgressBar.Step = 1
        Me.ToolStripProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar.Value = 1
        '
        'ToolStrip
        '
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonOpen, Me.ToolStripButtonSave, Me.ToolStripButtonWizard, Me.ToolStripSeparator9, Me.ToolStripButtonPageSetup, Me.ToolStripButtonPrint, Me.ToolStripSeparator1, Me.ToolStripButtonGenerate, Me.ToolStripButtonShowAnswers, Me.ToolStripSeparator2, Me.ToolStripButtonFirstPage, Me.ToolStripButtonPreviousPage, Me.ToolStripLabelPage, Me.ToolStripButtonNextPage, Me.ToolStripButtonLastPage, Me.ToolStripSeparator3, Me.ToolStripButtonZoomOut, Me.ComboBoxZoom, Me.ToolStripButtonZoomIn, Me.ToolStripSeparator4, Me.ToolStripButtonTitleGroup, Me.ToolStripButtonHeader, Me.ToolStripButtonFooter, Me.ToolStripSeparator5, Me.ToolStripButtonSelectPicture, Me.ToolStripButtonSelectQuotationOrRiddle, Me.ToolStripButtonBackground, Me.ToolStripSeparator6, Me.ToolStripDropDownButtonEditors})
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButtonOpen
        '
        Me.ToolStripButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpen.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Open32
        resources.ApplyResources(Me.ToolStripButtonOpen, "ToolStripButtonOpen")
        Me.ToolStripButtonOpen.Name = "ToolStripButtonOpen"
        '
        'ToolStripButtonSave
        '
        Me.ToolStripButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSave.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Save
        resources.ApplyResources(Me.ToolStripButtonSave, "ToolStripButtonSave")
        Me.ToolStripButtonSave.Name = "ToolStripButtonSave"
        '
        'ToolStripButtonWizard
        '
        Me.ToolStripButtonWizard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonWizard.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Wizard32
        resources.ApplyResources(Me.ToolStripButtonWizard, "ToolStripButtonWizard")
        Me.ToolStripButtonWizard.Name = "ToolStripButtonWizard"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'ToolStripButtonPageSetup
        '
        Me.ToolStripButtonPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPageSetup.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Page_Setup
        resources.ApplyResources(Me.ToolStripButtonPageSetup, "ToolStripButtonPageSetup")
        Me.ToolStripButtonPageSetup.Name = "ToolStripButtonPageSetup"
        '
        'ToolStripButtonPrint
        '
        Me.ToolStripButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrint.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Print
        resources.ApplyResources(Me.ToolStripButtonPrint, "ToolStripButtonPrint")
        Me.ToolStripButtonPrint.Name = "ToolStripButtonPrint"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripButtonGenerate
        '
        Me.ToolStripButtonGenerate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonGenerate.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Execute
        resources.ApplyResources(Me.ToolStripButtonGenerate, "ToolStripButtonGenerate")
        Me.ToolStripButtonGenerate.Name = "ToolStripButtonGenerate"
        '
        'ToolStripButtonShowAnswers
        '
        Me.ToolStripButtonShowAnswers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonShowAnswers.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Tick_Red
        resources.ApplyResources(Me.ToolStripButtonShowAnswers, "ToolStripButtonShowAnswers")
        Me.ToolStripButtonShowAnswers.Name = "ToolStripButtonShowAnswers"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripButtonFirstPage
        '
        Me.ToolStripButtonFirstPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFirstPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_First
        resources.ApplyResources(Me.ToolStripButtonFirstPage, "ToolStripButtonFirstPage")
        Me.ToolStripButtonFirstPage.Name = "ToolStripButtonFirstPage"
        '
        'ToolStripButtonPreviousPage
        '
        Me.ToolStripButtonPreviousPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPreviousPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Previous
        resources.ApplyResources(Me.ToolStripButtonPreviousPage, "ToolStripButtonPreviousPage")
        Me.ToolStripButtonPreviousPage.Name = "ToolStripButtonPreviousPage"
        '
        'ToolStripLabelPage
        '
        resources.ApplyResources(Me.ToolStripLabelPage, "ToolStripLabelPage")
        Me.ToolStripLabelPage.Name = "ToolStripLabelPage"
        Me.ToolStripLabelPage.Padding = New System.Windows.Forms.Padding(2)
        '
        'ToolStripButtonNextPage
        '
        Me.ToolStripButtonNextPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNextPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Next
        resources.ApplyResources(Me.ToolStripButtonNextPage, "ToolStripButtonNextPage")
        Me.ToolStripButtonNextPage.Name = "ToolStripButtonNextPage"
        '
        'ToolStripButtonLastPage
        '
        Me.ToolStripButtonLastPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLastPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Last
        resources.ApplyResources(Me.ToolStripButtonLastPage, "ToolStripButtonLastPage")
        Me.ToolStripButtonLastPage.Name = "ToolStripButtonLastPage"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripButtonZoomOut
        '
        Me.ToolStripButtonZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomOut.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Zoom_Out
        resources.ApplyResources(Me.ToolStripButtonZoomOut, "ToolStripButtonZoomOut")
        Me.ToolStripButtonZoomOut.Name = "ToolStripButtonZoomOut"
        '
        'ComboBoxZoom
        '
        Me.ComboBoxZoom.CausesValidation = False
        Me.ComboBoxZoom.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxZoom, "ComboBoxZoom")
        Me.ComboBoxZoom.Name = "ComboBoxZoom"
        '
        'ToolStripButtonZoomIn
        '
        Me.ToolStripButtonZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomIn.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Zoom_In
        resources.ApplyResources(Me.ToolStripButtonZoomIn, "ToolStripButtonZoomIn")
        Me.ToolStripButtonZoomIn.Name = "ToolStripButtonZoomIn"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ToolStripButtonTitleGroup
        '
        Me.ToolStripButtonTitleGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonTitleGroup.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Title_Group_4
        resources.ApplyResources(Me.ToolStripButtonTitleGroup, "ToolStripButtonTitleGroup")
        Me.ToolStripButtonTitleGroup.Name = "ToolStripButtonTitleGroup"
        '
        'ToolStripButtonHeader
        '
        Me.ToolStripButtonHeader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonHeader.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Header
        resources.ApplyResources(Me.ToolStripButtonHeader, "ToolStripButtonHeader")
        Me.ToolStripButtonHeader.Name = "ToolStripButtonHeader"
        '
        'ToolStripButtonFooter
        '
        Me.ToolStripButtonFooter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFooter.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Footer
        resources.ApplyResources(Me.ToolStripButtonFooter, "ToolStripButtonFooter")
        Me.ToolStripButtonFooter.Name = "ToolStripButtonFooter"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripButtonSelectPicture
        '
        Me.ToolStripButtonSelectPicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSelectPicture.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Image
        resources.ApplyResources(Me.ToolStripButtonSelectPicture, "ToolStripButtonSelectPicture")
        Me.ToolStripButtonSelectPicture.Name = "ToolStripButtonSelectPicture"
        '
        'ToolStripButtonSelectQuotationOrRiddle
        '
        Me.ToolStripButtonSelectQuotationOrRiddle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSelectQuotationOrRiddle.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Comment
        Me.ToolStripButtonSelectQuotationOrRiddle.Name = "ToolStripButtonSelectQuotationOrRiddle"
        resources.ApplyResources(Me.ToolStripButtonSelectQuotationOrRiddle, "ToolStripButtonSelectQuotationOrRiddle")
        '
        'ToolStripButtonBackground
        '
        Me.ToolStripButtonBackground.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBackground.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.background
        resources.ApplyResources(Me.ToolStripButtonBackground, "ToolStripButtonBackground")
        Me.ToolStripButtonBackground.Name = "ToolStripButtonBackground"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ToolStripDropDownButtonEditors
        '
        Me.ToolStripDropDownButtonEditors.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButtonEditors.DropDown = Me.ContextMenuStripEditors
        Me.ToolStripDropDownButtonEditors.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.dbTable_Edit
        resources.ApplyResources(Me.ToolStripDropDownButtonEditors, "ToolStripDropDownButtonEditors")
        Me.ToolStripDropDownButtonEditors.Name = "ToolStripDropDownButtonEditors"
        '
        'ContextMenuStripEditors
        '
        Me.ContextMenuStripEditors.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemWordlistEditor, Me.ToolStripMenuItemSentenceCollectionEditor, Me.ToolStripMenuItemTextEditor, Me.ToolStripMenuItemQuotationAndRiddleEditor})
        Me.ContextMenuStripEditors.Name = "ContextMenuStripEditors"
        Me.ContextMenuStripEditors.OwnerItem = Me.ToolStripDropDownButtonEditors
        resources.ApplyResources(Me.ContextMenuStripEditors, "ContextMenuStripEditors")
        '
        'ToolStripMenuItemWordlistEditor
        '
        Me.ToolStripMenuItemWordlistEditor.Name = "ToolStripMenuItemWordlistEditor"
        resources.ApplyResources(Me.ToolStripMenuItemWordlistEditor, "ToolStripMenuItemWordlistEditor")
        '
        'ToolStripMenuItemSentenceCollectionEditor
        '
        Me.ToolStripMenuItemSentenceCollectionEditor.Name = "ToolStripMenuItemSentenceCollectionEditor"
        resources.ApplyResources(Me.ToolStripMenuItemSentenceCollectionEditor, "ToolStripMenuItemSentenceCollectionEditor")
        '
        'ToolStripMenuItemTextEditor
        '
        Me.ToolStripMenuItemTextEditor.Name = "ToolStripMenuItemTextEditor"
        resources.ApplyResources(Me.ToolStripMenuItemTextEditor, "ToolStripMenuItemTextEditor")
        '
        'ToolStripMenuItemQuotationAndRiddleEditor
        '
        Me.ToolStripMenuItemQuotationAndRiddleEditor.Name = "ToolStripMenuItemQuotationAndRiddleEditor"
        resources.ApplyResources(Me.ToolStripMenuItemQuotationAndRiddleEditor, "ToolStripMenuItemQuotationAndRiddleEditor")
        '
        'ToolStripMenuItemEditors
        '
        Me.ToolStripMenuItemEditors.DropDown = Me.ContextMenuStripEditors
        Me.ToolStripMenuItemEditors.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.dbTable_Edit
        resources.ApplyResources(Me.ToolStripMenuItemEditors, "ToolStripMenuItemEditors")
        Me.ToolStripMenuItemEditors.Name = "ToolStripMenuItemEditors"
        '
        'MenuStrip
        '
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.ToolStripMenuItemEdit, Me.ToolStripMenuItemFormat, Me.ToolStripMenuItemTools, Me.ToolStripMenuItemHelp})
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripMenuItemFile
        '
        Me.ToolStripMenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpen, Me.ToolStripMenuItemClose, Me.ToolStripMenuItem2, Me.ToolStripMenuItemSave, Me.ToolStripMenuItemSaveAs, Me.ToolStripMenuItem4, Me.ToolStripMenuItemPageSetup, Me.ToolStripMenuItemPrint, Me.ToolStripMenuItemPrinter, Me.ToolStripMenuItem1, Me.ToolStripMenuItemExportPageAs, Me.ToolStripMenuItem3, Me.ToolStripMenuItemExit})
        Me.ToolStripMenuItemFile.Name = "ToolStripMenuItemFile"
        resources.ApplyResources(Me.ToolStripMenuItemFile, "ToolStripMenuItemFile")
        '
        'ToolStripMenuItemOpen
        '
        Me.ToolStripMenuItemOpen.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Open32
        resources.ApplyResources(Me.ToolStripMenuItemOpen, "ToolStripMenuItemOpen")
        Me.ToolStripMenuItemOpen.Name = "ToolStripMenuItemOpen"
        '
        'ToolStripMenuItemClose
        '
        Me.ToolStripMenuItemClose.Name = "ToolStripMenuItemClose"
        resources.ApplyResources(Me.ToolStripMenuItemClose, "ToolStripMenuItemClose")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripMenuItemSave
        '
        Me.ToolStripMenuItemSave.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Save
        resources.ApplyResources(Me.ToolStripMenuItemSave, "ToolStripMenuItemSave")
        Me.ToolStripMenuItemSave.Name = "ToolStripMenuItemSave"
        '
        'ToolStripMenuItemSaveAs
        '
        Me.ToolStripMenuItemSaveAs.Name = "ToolStripMenuItemSaveAs"
        resources.ApplyResources(Me.ToolStripMenuItemSaveAs, "ToolStripMenuItemSaveAs")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'ToolStripMenuItemPageSetup
        '
        Me.ToolStripMenuItemPageSetup.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Page_Setup
        resources.ApplyResources(Me.ToolStripMenuItemPageSetup, "ToolStripMenuItemPageSetup")
        Me.ToolStripMenuItemPageSetup.Name = "ToolStripMenuItemPageSetup"
        '
        'ToolStripMenuItemPrint
        '
        Me.ToolStripMenuItemPrint.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Print
        resources.ApplyResources(Me.ToolStripMenuItemPrint, "ToolStripMenuItemPrint")
        Me.ToolStripMenuItemPrint.Name = "ToolStripMenuItemPrint"
        '
        'ToolStripMenuItemPrinter
        '
        Me.ToolStripMenuItemPrinter.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Print_Options
        Me.ToolStripMenuItemPrinter.Name = "ToolStripMenuItemPrinter"
        resources.ApplyResources(Me.ToolStripMenuItemPrinter, "ToolStripMenuItemPrinter")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItemExportPageAs
        '
        Me.ToolStripMenuItemExportPageAs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPdf, Me.ToolStripMenuItemImage})
        Me.ToolStripMenuItemExportPageAs.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Export
        resources.ApplyResources(Me.ToolStripMenuItemExportPageAs, "ToolStripMenuItemExportPageAs")
        Me.ToolStripMenuItemExportPageAs.Name = "ToolStripMenuItemExportPageAs"
        '
        'ToolStripMenuItemPdf
        '
        Me.ToolStripMenuItemPdf.Name = "ToolStripMenuItemPdf"
        resources.ApplyResources(Me.ToolStripMenuItemPdf, "ToolStripMenuItemPdf")
        '
        'ToolStripMenuItemImage
        '
        Me.ToolStripMenuItemImage.Name = "ToolStripMenuItemImage"
        resources.ApplyResources(Me.ToolStripMenuItemImage, "ToolStripMenuItemImage")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        resources.ApplyResources(Me.ToolStripMenuItemExit, "ToolStripMenuItemExit")
        '
        'ToolStripMenuItemEdit
        '
        Me.ToolStripMenuItemEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemShowAnswers, Me.ToolStripMenuItem5, Me.ToolStripMenuItemZoomIn, Me.ToolStripMenuItemZoomOut, Me.ToolStripMenuItem6, Me.ToolStripMenuItemFirstPage, Me.ToolStripMenuItemPreviousPage, Me.ToolStripMenuItemNextPage, Me.ToolStripMenuItemLastPage, Me.ToolStripMenuItem7, Me.ToolStripMenuItemShowStartPage})
        Me.ToolStripMenuItemEdit.Name = "ToolStripMenuItemEdit"
        resources.ApplyResources(Me.ToolStripMenuItemEdit, "ToolStripMenuItemEdit")
        '
        'ToolStripMenuItemShowAnswers
        '
        Me.ToolStripMenuItemShowAnswers.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Tick_Red
        resources.ApplyResources(Me.ToolStripMenuItemShowAnswers, "ToolStripMenuItemShowAnswers")
        Me.ToolStripMenuItemShowAnswers.Name = "ToolStripMenuItemShowAnswers"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ToolStripMenuItemZoomIn
        '
        Me.ToolStripMenuItemZoomIn.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Zoom_In
        resources.ApplyResources(Me.ToolStripMenuItemZoomIn, "ToolStripMenuItemZoomIn")
        Me.ToolStripMenuItemZoomIn.Name = "ToolStripMenuItemZoomIn"
        '
        'ToolStripMenuItemZoomOut
        '
        Me.ToolStripMenuItemZoomOut.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Zoom_Out
        resources.ApplyResources(Me.ToolStripMenuItemZoomOut, "ToolStripMenuItemZoomOut")
        Me.ToolStripMenuItemZoomOut.Name = "ToolStripMenuItemZoomOut"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'ToolStripMenuItemFirstPage
        '
        Me.ToolStripMenuItemFirstPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_First
        resources.ApplyResources(Me.ToolStripMenuItemFirstPage, "ToolStripMenuItemFirstPage")
        Me.ToolStripMenuItemFirstPage.Name = "ToolStripMenuItemFirstPage"
        '
        'ToolStripMenuItemPreviousPage
        '
        Me.ToolStripMenuItemPreviousPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Previous
        resources.ApplyResources(Me.ToolStripMenuItemPreviousPage, "ToolStripMenuItemPreviousPage")
        Me.ToolStripMenuItemPreviousPage.Name = "ToolStripMenuItemPreviousPage"
        '
        'ToolStripMenuItemNextPage
        '
        Me.ToolStripMenuItemNextPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Next
        resources.ApplyResources(Me.ToolStripMenuItemNextPage, "ToolStripMenuItemNextPage")
        Me.ToolStripMenuItemNextPage.Name = "ToolStripMenuItemNextPage"
        '
        'ToolStripMenuItemLastPage
        '
        Me.ToolStripMenuItemLastPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.DB_Last
        resources.ApplyResources(Me.ToolStripMenuItemLastPage, "ToolStripMenuItemLastPage")
        Me.ToolStripMenuItemLastPage.Name = "ToolStripMenuItemLastPage"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'ToolStripMenuItemShowStartPage
        '
        Me.ToolStripMenuItemShowStartPage.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.StartPage
        resources.ApplyResources(Me.ToolStripMenuItemShowStartPage, "ToolStripMenuItemShowStartPage")
        Me.ToolStripMenuItemShowStartPage.Name = "ToolStripMenuItemShowStartPage"
        '
        'ToolStripMenuItemFormat
        '
        Me.ToolStripMenuItemFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFont, Me.ToolStripSeparator7, Me.ToolStripMenuItemTitleGroup, Me.ToolStripMenuItemHeader, Me.ToolStripMenuItemFooter, Me.ToolStripMenuItemBorder, Me.ToolStripMenuItemBackground})
        Me.ToolStripMenuItemFormat.Name = "ToolStripMenuItemFormat"
        resources.ApplyResources(Me.ToolStripMenuItemFormat, "ToolStripMenuItemFormat")
        '
        'ToolStripMenuItemFont
        '
        Me.ToolStripMenuItemFont.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Font
        Me.ToolStripMenuItemFont.Name = "ToolStripMenuItemFont"
        resources.ApplyResources(Me.ToolStripMenuItemFont, "ToolStripMenuItemFont")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ToolStripMenuItemTitleGroup
        '
        Me.ToolStripMenuItemTitleGroup.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Title_Group_4
        Me.ToolStripMenuItemTitleGroup.Name = "ToolStripMenuItemTitleGroup"
        resources.ApplyResources(Me.ToolStripMenuItemTitleGroup, "ToolStripMenuItemTitleGroup")
        '
        'ToolStripMenuItemHeader
        '
        Me.ToolStripMenuItemHeader.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Header
        Me.ToolStripMenuItemHeader.Name = "ToolStripMenuItemHeader"
        resources.ApplyResources(Me.ToolStripMenuItemHeader, "ToolStripMenuItemHeader")
        '
        'ToolStripMenuItemFooter
        '
        Me.ToolStripMenuItemFooter.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Footer
        Me.ToolStripMenuItemFooter.Name = "ToolStripMenuItemFooter"
        resources.ApplyResources(Me.ToolStripMenuItemFooter, "ToolStripMenuItemFooter")
        '
        'ToolStripMenuItemBorder
        '
        Me.ToolStripMenuItemBorder.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.border
        Me.ToolStripMenuItemBorder.Name = "ToolStripMenuItemBorder"
        resources.ApplyResources(Me.ToolStripMenuItemBorder, "ToolStripMenuItemBorder")
        '
        'ToolStripMenuItemBackground
        '
        Me.ToolStripMenuItemBackground.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.background
        Me.ToolStripMenuItemBackground.Name = "ToolStripMenuItemBackground"
        resources.ApplyResources(Me.ToolStripMenuItemBackground, "ToolStripMenuItemBackground")
        '
        'ToolStripMenuItemTools
        '
        Me.ToolStripMenuItemTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemGenerate, Me.ToolStripMenuItemVocabularyWizard, Me.ToolStripMenuItem8, Me.ToolStripMenuItemEditors, Me.ToolStripMenuItem9, Me.ToolStripMenuItemSelectPicture, Me.ToolStripMenuItemSelectQuotationOrRiddle, Me.ToolStripMenuItem11, Me.ToolStripMenuItemBadWordFilter, Me.ToolStripMenuItemCalendar, Me.ToolStripMenuItem12, Me.ToolStripMenuItemPreferences})
        Me.ToolStripMenuItemTools.Name = "ToolStripMenuItemTools"
        resources.ApplyResources(Me.ToolStripMenuItemTools, "ToolStripMenuItemTools")
        '
        'ToolStripMenuItemGenerate
        '
        Me.ToolStripMenuItemGenerate.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Execute
        resources.ApplyResources(Me.ToolStripMenuItemGenerate, "ToolStripMenuItemGenerate")
        Me.ToolStripMenuItemGenerate.Name = "ToolStripMenuItemGenerate"
        '
        'ToolStripMenuItemVocabularyWizard
        '
        Me.ToolStripMenuItemVocabularyWizard.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Wizard32
        resources.ApplyResources(Me.ToolStripMenuItemVocabularyWizard, "ToolStripMenuItemVocabularyWizard")
        Me.ToolStripMenuItemVocabularyWizard.Name = "ToolStripMenuItemVocabularyWizard"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        '
        'ToolStripMenuItemSelectPicture
        '
        Me.ToolStripMenuItemSelectPicture.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Image
        resources.ApplyResources(Me.ToolStripMenuItemSelectPicture, "ToolStripMenuItemSelectPicture")
        Me.ToolStripMenuItemSelectPicture.Name = "ToolStripMenuItemSelectPicture"
        '
        'ToolStripMenuItemSelectQuotationOrRiddle
        '
        Me.ToolStripMenuItemSelectQuotationOrRiddle.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Comment
        Me.ToolStripMenuItemSelectQuotationOrRiddle.Name = "ToolStripMenuItemSelectQuotationOrRiddle"
        resources.ApplyResources(Me.ToolStripMenuItemSelectQuotationOrRiddle, "ToolStripMenuItemSelectQuotationOrRiddle")
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        '
        'ToolStripMenuItemBadWordFilter
        '
        Me.ToolStripMenuItemBadWordFilter.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Bad_Word_Filter
        Me.ToolStripMenuItemBadWordFilter.Name = "ToolStripMenuItemBadWordFilter"
        resources.ApplyResources(Me.ToolStripMenuItemBadWordFilter, "ToolStripMenuItemBadWordFilter")
        '
        'ToolStripMenuItemCalendar
        '
        Me.ToolStripMenuItemCalendar.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Calendar
        resources.ApplyResources(Me.ToolStripMenuItemCalendar, "ToolStripMenuItemCalendar")
        Me.ToolStripMenuItemCalendar.Name = "ToolStripMenuItemCalendar"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        '
        'ToolStripMenuItemPreferences
        '
        Me.ToolStripMenuItemPreferences.Name = "ToolStripMenuItemPreferences"
        resources.ApplyResources(Me.ToolStripMenuItemPreferences, "ToolStripMenuItemPreferences")
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemContents, Me.ToolStripMenuItemIndex, Me.ToolStripMenuItemSearch, Me.ToolStripMenuItem13, Me.ToolStripMenuItemZallaLornologiesOnline, Me.ToolStripMenuItemZallaLornologiesCommunityForums, Me.ToolStripMenuItem14, Me.ToolStripMenuItemAbout})
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        resources.ApplyResources(Me.ToolStripMenuItemHelp, "ToolStripMenuItemHelp")
        '
        'ToolStripMenuItemContents
        '
        Me.ToolStripMenuItemContents.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Books
        Me.ToolStripMenuItemContents.Name = "ToolStripMenuItemContents"
        resources.ApplyResources(Me.ToolStripMenuItemContents, "ToolStripMenuItemContents")
        '
        'ToolStripMenuItemIndex
        '
        Me.ToolStripMenuItemIndex.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.BooksIndex
        Me.ToolStripMenuItemIndex.Name = "ToolStripMenuItemIndex"
        resources.ApplyResources(Me.ToolStripMenuItemIndex, "ToolStripMenuItemIndex")
        '
        'ToolStripMenuItemSearch
        '
        Me.ToolStripMenuItemSearch.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Research
        Me.ToolStripMenuItemSearch.Name = "ToolStripMenuItemSearch"
        resources.ApplyResources(Me.ToolStripMenuItemSearch, "ToolStripMenuItemSearch")
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        '
        'ToolStripMenuItemZallaLornologiesOnline
        '
        Me.ToolStripMenuItemZallaLornologiesOnline.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Internet
        Me.ToolStripMenuItemZallaLornologiesOnline.Name = "ToolStripMenuItemZallaLornologiesOnline"
        resources.ApplyResources(Me.ToolStripMenuItemZallaLornologiesOnline, "ToolStripMenuItemZallaLornologiesOnline")
        '
        'ToolStripMenuItemZallaLornologiesCommunityForums
        '
        Me.ToolStripMenuItemZallaLornologiesCommunityForums.Image = Global.ZallaLor.VocabularyWF4.My.Resources.Resources.Users_2
        Me.ToolStripMenuItemZallaLornologiesCommunityForums.Name = "ToolStripMenuItemZallaLornologiesCommunityForums"
        resources.ApplyResources(Me.ToolStripMenuItemZallaLornologiesCommunityForums, "ToolStripMenuItemZallaLornologiesCommunityForums")
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        '
        'ToolStripMenuItemAbout
        '
        Me.ToolStripMenuItemAbout.Name = "ToolStripMenuItemAbout"
        resources.ApplyResources(Me.ToolStripMenuItemAbout, "ToolStripMenuItemAbout")
        '
        'TimerZoom
        '
        Me.TimerZoom.Interval = 1000
        '
        'ContextMenuStripTabs
        '
        Me.ContextMenuStripTabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.CloseAllButThisToolStripMenuItem, Me.CloseAllWithoutSavingToolStripMenuItem})
        Me.ContextMenuStripTabs.Name = "ContextMenuStrip"
        resources.ApplyResources(Me.ContextMenuStripTabs, "ContextMenuStripTabs")
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        resources.ApplyResources(Me.CloseAllToolStripMenuItem, "CloseAllToolStripMenuItem")
        '
        'CloseAllButThisToolStripMenuItem
        '
        Me.CloseAllButThisToolStripMenuItem.Name = "CloseAllButThisToolStripMenuItem"
        resources.ApplyResources(Me.CloseAllButThisToolStripMenuItem, "CloseAllButThisToolStripMenuItem")
        '
        'CloseAllWithoutSavingToolStripMenuItem
        '
        Me.CloseAllWithoutSavingToolStripMenuItem.Name = "CloseAllWithoutSavingToolStripMenuItem"
        resources.ApplyResources(Me.CloseAllWithoutSavingToolStripMenuItem, "CloseAllWithoutSavingToolStripMenuItem")
        '
        'ImageListPropertyGrid
        '
        Me.ImageListPropertyGrid.ImageStream = CType(resources.GetObject("ImageListPropertyGrid.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPropertyGrid.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPropertyGrid.Images.SetKeyName(0, "ArrowEtoW.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(1, "ArrowNEtoSW.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(2, "ArrowNtoS.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(3, "ArrowNWtoSE.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(4, "ArrowSEtoNW.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(5, "ArrowStoN.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(6, "ArrowSWtoNE.png")
        Me.ImageListPropertyGrid.Images.SetKeyName(7, "ArrowWtoE.png")
        '
        'FormWorkspace
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelTabBase)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.KeyPreview = True
        Me.Name = "FormWorkspace"
        Me.PanelTabBase.ResumeLayout(False)
        Me.PanelTabBase.PerformLayout()
        Me.PanelActivities.ResumeLayout(False)
        Me.PanelSetsHeader.ResumeLayout(False)
        Me.PanelSetsToolStrip.ResumeLayout(False)
        Me.ToolStripSets.ResumeLayout(False)
        Me.ToolStripSets.PerformLayout()
        Me.PanelLabelExerciseSets.ResumeLayout(False)
        Me.PanelHideLeft.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ContextMenuStripEditors.ResumeLayout(False)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ContextMenuStripTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
