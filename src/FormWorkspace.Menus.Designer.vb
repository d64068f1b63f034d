Partial Class FormWorkspace
    Inherits System.Windows.Forms.Form

#Region "Menu"

    Friend WithEvents ToolStripMenuItemGenerate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemVocabularyWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemShowStartPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectPicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectQuotationOrRiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemValriTecOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemValriTecCommunityForums As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemWordlistEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSentenceCollectionEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTextEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemQuotationAndRiddleEditor As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "Toolbar"

#End Region

#Region "StatusStrip"

    Friend WithEvents ComboBoxZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabelPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelSpacer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelCulture As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelSpacerLeft As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar

#End Region

#Region "Tree View"

    Friend WithEvents ButtonShowExerciseSets As System.Windows.Forms.Button
    Friend WithEvents TreeViewActivities As System.Windows.Forms.TreeView
    Friend WithEvents PanelSetsHeader As System.Windows.Forms.Panel
    Friend WithEvents PanelSetsToolStrip As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSets As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonCollapseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelLabelExerciseSets As System.Windows.Forms.Panel
    Friend WithEvents LabelTitleSets As System.Windows.Forms.Label
    Friend WithEvents ButtonHideExerciseSets As System.Windows.Forms.Button

#End Region

#Region "Animation"

    Friend WithEvents TimerZoom As System.Windows.Forms.Timer

#End Region

    Friend WithEvents ToolStripMenuItemFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHeader As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFooter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTitleGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonTitleGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonHeader As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFooter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStripTabs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
