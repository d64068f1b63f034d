' Handles the workspace form's menu and toolbar clicks, mostly by forwarding each one to a form
' method of matching purpose, and holds the zoom, page-navigation and formatting-dialog logic
' behind them. Zoom flows from the combo box text (typed, picked, or stepped through the ascending
' m_ZoomList) into MySettings.AppSettings.Zoom and ActiveActivity.Zoom, then DrawPage and
' UpdateZoomButtons run. m_BlockComboZoomEvent is raised while code rewrites the combo text, so
' the text-driven zoom routines skip that change. The formatting dialogs share one pattern: load a
' cloned property set from ActiveActivity, show the dialog modally, and on OK assign the result to
' the active activity or to every item in Activities depending on RadioButtonActive, then call
' Refresh(1). The dialog and zoom routines return early when ActiveActivity is Nothing, while
' PageSetup and Print assume it is set.
Imports ZallaLor.VocabularyWF4.PrintUtilities
Imports System.Text
Imports System.Drawing.Printing
Imports ZallaLor.VocabularyWF4.Utilities
Imports System.Globalization
Imports System.ComponentModel
Imports BugzScoutDotNet

Partial Public Class FormWorkspace
    Inherits System.Windows.Forms.Form

#Region "File Menu Event Procedures"

    ''' <summary>
    ''' Applies a typed zoom only on Enter. Blank text or a lone "%" is not passed to
    ''' ProcessZoomValue, but TimerZoom is still enabled on every Enter, including when nothing was
    ''' applied.
    ''' </summary>
    Private Sub ComboZoomKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBoxZoom.KeyUp

        If e.KeyCode = Keys.Enter Then
            If ComboBoxZoom.Text.Trim <> String.Empty And ComboBoxZoom.Text.Trim <> "%" Then ProcessZoomValue(ComboBoxZoom.Text) 'zoom combobox text was entered
            TimerZoom.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button share this handler, and "zoomout" steps down to the
    ''' next lower factor in m_ZoomList.
    ''' </summary>
    Private Sub ToolStripMenuItemZoomOutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemZoomOut.Click, ToolStripButtonZoomOut.Click
        ProcessZoom("zoomout")
    End Sub

    ''' <summary>
    ''' Each of the four page-navigation handlers serves a menu item and its toolbar twin;
    ''' MenuUpdate enables or disables these controls according to the current page.
    ''' </summary>
    Private Sub ToolStripMenuItemFirstPageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFirstPage.Click, ToolStripButtonFirstPage.Click
        FirstPage()
    End Sub

    Private Sub ToolStripMenuItemPreviousPageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPreviousPage.Click, ToolStripButtonPreviousPage.Click
        PreviousPage()
    End Sub

    Private Sub ToolStripMenuItemNextPageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNextPage.Click, ToolStripButtonNextPage.Click
        NextPage()
    End Sub

    Private Sub ToolStripMenuItemLastPageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLastPage.Click, ToolStripButtonLastPage.Click
        LastPage()
    End Sub

    Private Sub ToolStripMenuItemToolBarButtonsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowInfoMessage("Change toolbar image sizes.")
    End Sub

    Private Sub ToolStripMenuItemShowStartPageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemShowStartPage.Click
        ShowStartPage()
    End Sub

#End Region


#Region "Worksheet Menu Event Procedures"

    Private Sub ToolStripMenuItemFontClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFont.Click
        OpenFontDialog()
    End Sub

    ''' <summary>
    ''' Header and footer share one dialog routine, and the Boolean selects which property set is
    ''' loaded and written back.
    ''' </summary>
    Private Sub ToolStripMenuItemHeaderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHeader.Click, ToolStripButtonHeader.Click
        OpenHeaderFooterDialog(True)
    End Sub

    Private Sub ToolStripMenuItemFooterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFooter.Click, ToolStripButtonFooter.Click
        OpenHeaderFooterDialog(False)
    End Sub

    Private Sub ToolStripMenuItemTitleGroupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemTitleGroup.Click, ToolStripButtonTitleGroup.Click
        OpenTitleGroupDialog()
    End Sub

    Private Sub ToolStripMenuItemBorder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBorder.Click
        OpenBorderDialog()
    End Sub

    ''' <summary>
    ''' The background menu item and toolbar button have separate handlers, and both end in
    ''' OpenBackgroundDialog.
    ''' </summary>
    Private Sub ToolStripMenuItemBackground_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBackground.Click
        OpenBackgroundDialog()
    End Sub

    Private Sub ToolStripButtonBackground_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonBackground.Click
        OpenBackgroundDialog()
    End Sub

    Private Sub ToolStripMenuItemGenerateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemGenerate.Click, ToolStripButtonGenerate.Click
        Generate()
    End Sub

#End Region


#Region "Tools Menu Event Procedures"

    Private Sub ToolStripMenuItemVocabularyWizardClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWizard.Click, ToolStripMenuItemVocabularyWizard.Click
        ShowWizard()
    End Sub

    Private Sub ToolStripMenuItemWordlistEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemWordlistEditor.Click
        ShowWordlistEditor()
    End Sub

    Private Sub ToolStripMenuItemSentenceCollectionEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSentenceCollectionEditor.Click
        SentenceEditor()
    End Sub

    Private Sub ToolStripMenuItemTextEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemTextEditor.Click
        TextEditor()
    End Sub

    Private Sub ToolStripMenuItemQuotationAndRiddleEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemQuotationAndRiddleEditor.Click
        EpigraphsEditor()
    End Sub

    ''' <summary>
    ''' Picture selection and quotation or riddle selection each serve both a toolbar button and a
    ''' menu item.
    ''' </summary>
    Private Sub ToolStripMenuItemSelectPictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSelectPicture.Click, ToolStripMenuItemSelectPicture.Click
        EditPicture()
    End Sub

    Private Sub ToolStripMenuItemSelectQuotationOrRiddleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSelectQuotationOrRiddle.Click, ToolStripMenuItemSelectQuotationOrRiddle.Click
        EditQuotationRiddle()
    End Sub

    Private Sub ToolStripMenuItemBadWordFilterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBadWordFilter.Click
        BadWordFilter()
    End Sub

    Private Sub ToolStripMenuItemCalendarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCalendar.Click
        Calendar()
    End Sub

    Private Sub ToolStripMenuItemPreferencesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPreferences.Click
        OptionsDialog()
    End Sub

#End Region


#Region "Help Menu Event Procedures"

    ''' <summary>
    ''' Application.StartupPath has no trailing separator, so HelpFile must begin with one for the
    ''' joined path to resolve. The three help handlers differ only in the HelpNavigator page they
    ''' open.
    ''' </summary>
    Private Sub ToolStripMenuItemContentsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemContents.Click
        Windows.Forms.Help.ShowHelp(Me, Application.StartupPath + HelpFile, HelpNavigator.TableOfContents)
    End Sub

    Private Sub ToolStripMenuItemIndexClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemIndex.Click
        Windows.Forms.Help.ShowHelp(Me, Application.StartupPath + HelpFile, HelpNavigator.Index)
    End Sub

    Private Sub ToolStripMenuItemSearchClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSearch.Click
        Windows.Forms.Help.ShowHelp(Me, Application.StartupPath + HelpFile, HelpNavigator.Find, "")
    End Sub

    Private Sub ToolStripMenuItemZallaLornologiesOnlineClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemZallaLornologiesOnline.Click
        ' Builds a fixed absolute Uri and hands it to OpenInBrowser. The Uri constructor throws
        ' UriFormatException if the literal is edited into an invalid form.
        Dim myUri As New Uri("http://www.worksheet-software.example")
        OpenInBrowser(myUri)
    End Sub

    Private Sub ToolStripMenuItemZallaLornologiesCommunityForumsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemZallaLornologiesCommunityForums.Click
        Dim myUri As New Uri("http://www.worksheet-software.example/helpdesk/index.php?pg=forums")
        OpenInBrowser(myUri)
    End Sub

    Private Sub ToolStripMenuItemAboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAbout.Click
        ShowAbout()
    End Sub

#End Region


    ''' <summary>
    ''' The date uses the long date pattern of the current culture, and the culture label shows that
    ''' culture's English name, so both follow the user's regional settings.
    ''' </summary>
    Private Sub UpdateStatusBar()

        ToolStripStatusLabelDate.Text = Date.Today.ToLongDateString
        ToolStripStatusLabelCulture.Text = CultureInfo.CurrentCulture.EnglishName

    End Sub

    ''' <summary>
    ''' Fills the zoom combo with display strings and fills m_ZoomList with the matching numeric
    ''' factors. "Page Width" and "Whole Page" have no number in m_ZoomList. The numeric list must
    ''' stay in ascending order because ProcessZoom(zoomDirection) scans it upward to zoom in and
    ''' downward to zoom out.
    ''' </summary>
    Private Sub SetupZoom()
        ComboBoxZoom.Items.Add("25%")
        ComboBoxZoom.Items.Add("33%")
        ComboBoxZoom.Items.Add("50%")
        ComboBoxZoom.Items.Add("66%")
        ComboBoxZoom.Items.Add("75%")
        ComboBoxZoom.Items.Add("100%")
        ComboBoxZoom.Items.Add("150%")
        ComboBoxZoom.Items.Add("200%")
        ComboBoxZoom.Items.Add("300%")
        ComboBoxZoom.Items.Add("Page Width")
        ComboBoxZoom.Items.Add("Whole Page")
        ' Shows the saved factor as a whole percent; for example, a stored 0.75 becomes "75%".
        ComboBoxZoom.Text = CInt(MySettings.AppSettings.Zoom * 100) & "%"

        ' The items are Double literals, which ProcessZoom(zoomDirection) converts with CDec
        ' before comparing them against the current Decimal zoom.
        m_ZoomList = New ListBox
        m_ZoomList.Items.Add(0.25)
        m_ZoomList.Items.Add(0.33)
        m_ZoomList.Items.Add(0.5)
        m_ZoomList.Items.Add(0.66)
        m_ZoomList.Items.Add(0.75)
        m_ZoomList.Items.Add(1.0)
        m_ZoomList.Items.Add(1.5)
        m_ZoomList.Items.Add(2.0)
        m_ZoomList.Items.Add(3.0)

    End Sub

    ''' <summary>
    ''' CurrentPage is zero-based. The back controls are disabled on page 0 and the forward controls
    ''' on the last index, so a one-page activity disables all eight navigation controls.
    ''' </summary>
    Public Sub MenuUpdate()

        If ActiveActivity Is Nothing Then Exit Sub

        If ActiveActivity.CurrentPage = 0 Then
            ToolStripMenuItemFirstPage.Enabled = False
            ToolStripMenuItemPreviousPage.Enabled = False
            ToolStripButtonFirstPage.Enabled = False
            ToolStripButtonPreviousPage.Enabled = False
        Else
            ToolStripMenuItemFirstPage.Enabled = True
            ToolStripMenuItemPreviousPage.Enabled = True
            ToolStripButtonFirstPage.Enabled = True
            ToolStripButtonPreviousPage.Enabled = True
        End If

        ' Pages.Count - 1 is the last valid index, and the forward controls are disabled exactly
        ' when CurrentPage equals it.
        If ActiveActivity.CurrentPage = ActiveActivity.Pages.Count - 1 Then
            ToolStripMenuItemNextPage.Enabled = False
            ToolStripMenuItemLastPage.Enabled = False
            ToolStripButtonNextPage.Enabled = False
            ToolStripButtonLastPage.Enabled = False
        Else
            ToolStripMenuItemNextPage.Enabled = True
            ToolStripMenuItemLastPage.Enabled = True
            ToolStripButtonNextPage.Enabled = True
            ToolStripButtonLastPage.Enabled = True
        End If

        ' Converts the page to one-based, so CurrentPage 2 of 5 pages shows "3 of 5".
        ToolStripLabelPage.Text = ActiveActivity.CurrentPage + 1 & " of " & ActiveActivity.Pages.Count
    End Sub

    ''' <summary>
    ''' Turns off every document-dependent command, including zoom in and zoom out. EnableToolBars
    ''' reverses this list but leaves the zoom step controls to UpdateZoomButtons.
    ''' </summary>
    Private Sub DisableToolBars()

        ToolStripMenuItemSave.Enabled = False
        ToolStripButtonSave.Enabled = False
        ToolStripMenuItemSaveAs.Enabled = False
        ToolStripMenuItemExportPageAs.Enabled = False
        ToolStripMenuItemClose.Enabled = False
        ToolStripMenuItemPageSetup.Enabled = False
        ToolStripButtonPageSetup.Enabled = False
        ToolStripMenuItemPrint.Enabled = False
        ToolStripButtonPrint.Enabled = False
        ComboBoxZoom.Enabled = False
        ToolStripMenuItemZoomIn.Enabled = False
        ToolStripButtonZoomIn.Enabled = False
        ToolStripMenuItemZoomOut.Enabled = False
        ToolStripButtonZoomOut.Enabled = False
        ToolStripMenuItemFirstPage.Enabled = False
        ToolStripButtonFirstPage.Enabled = False
        ToolStripMenuItemPreviousPage.Enabled = False
        ToolStripButtonPreviousPage.Enabled = False
        ToolStripLabelPage.Enabled = False
        ToolStripMenuItemNextPage.Enabled = False
        ToolStripButtonNextPage.Enabled = False
        ToolStripMenuItemLastPage.Enabled = False
        ToolStripButtonLastPage.Enabled = False
        ToolStripMenuItemGenerate.Enabled = False
        ToolStripButtonGenerate.Enabled = False
        ToolStripMenuItemShowAnswers.Enabled = False
        ToolStripButtonShowAnswers.Enabled = False
        ToolStripMenuItemTitleGroup.Enabled = False
        ToolStripButtonTitleGroup.Enabled = False
        ToolStripMenuItemBorder.Enabled = False
        ToolStripMenuItemBackground.Enabled = False
        ToolStripButtonBackground.Enabled = False
        ToolStripMenuItemHeader.Enabled = False
        ToolStripButtonHeader.Enabled = False
        ToolStripMenuItemFooter.Enabled = False
        ToolStripButtonFooter.Enabled = False
        ToolStripMenuItemSelectPicture.Enabled = False
        ToolStripButtonSelectPicture.Enabled = False
        ToolStripMenuItemSelectQuotationOrRiddle.Enabled = False
        ToolStripButtonSelectQuotationOrRiddle.Enabled = False
        ToolStripMenuItemFont.Enabled = False

    End Sub

    ''' <summary>
    ''' Page navigation is enabled unconditionally here; MenuUpdate is what narrows it to the
    ''' current page position.
    ''' </summary>
    Private Sub EnableToolBars()

        ToolStripMenuItemSave.Enabled = True
        ToolStripButtonSave.Enabled = True
        ToolStripMenuItemSaveAs.Enabled = True
        ToolStripMenuItemExportPageAs.Enabled = True
        ToolStripMenuItemClose.Enabled = True
        ToolStripMenuItemPageSetup.Enabled = True
        ToolStripButtonPageSetup.Enabled = True
        ToolStripMenuItemPrint.Enabled = True
        ToolStripButtonPrint.Enabled = True
        ComboBoxZoom.Enabled = True

        ToolStripMenuItemFirstPage.Enabled = True
        ToolStripButtonFirstPage.Enabled = True
        ToolStripMenuItemPreviousPage.Enabled = True
        ToolStripButtonPreviousPage.Enabled = True
        ToolStripLabelPage.Enabled = True
        ToolStripMenuItemNextPage.Enabled = True
        ToolStripButtonNextPage.Enabled = True
        ToolStripMenuItemLastPage.Enabled = True
        ToolStripButtonLastPage.Enabled = True
        ToolStripMenuItemGenerate.Enabled = True
        ToolStripButtonGenerate.Enabled = True
        ToolStripMenuItemShowAnswers.Enabled = True
        ToolStripButtonShowAnswers.Enabled = True
        ToolStripMenuItemTitleGroup.Enabled = True
        ToolStripButtonTitleGroup.Enabled = True
        ToolStripMenuItemBorder.Enabled = True
        ToolStripMenuItemBackground.Enabled = True
        ToolStripButtonBackground.Enabled = True
        ToolStripMenuItemHeader.Enabled = True
        ToolStripButtonHeader.Enabled = True
        ToolStripMenuItemFooter.Enabled = True
        ToolStripButtonFooter.Enabled = True
        ToolStripMenuItemSelectPicture.Enabled = True
        ToolStripButtonSelectPicture.Enabled = True
        ToolStripMenuItemSelectQuotationOrRiddle.Enabled = True
        ToolStripButtonSelectQuotationOrRiddle.Enabled = True
        ToolStripMenuItemFont.Enabled = True

        ' Zoom in and zoom out are not set in the list above. UpdateZoomButtons enables each
        ' according to the current combo percentage and also re-enables the combo.
        UpdateZoomButtons()

    End Sub

    ''' <summary>
    ''' When RadioButtonActive is checked, the font goes to the active activity only; otherwise
    ''' every activity in Activities receives the same NewFont and is refreshed. Cancel skips both
    ''' branches, and the dialog is disposed either way.
    ''' </summary>
    Private Sub OpenFontDialog()

        If ActiveActivity Is Nothing Then Exit Sub

        Dim fontDialog As New FormFont
        Dim result As DialogResult = fontDialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            If fontDialog.RadioButtonActive.Checked = True Then
                ActiveActivity.ApplyFontChange(fontDialog.NewFont)
                ActiveActivity.Refresh(1)
            Else
                For Each eachActivity As Activity In Activities
                    eachActivity.ApplyFontChange(fontDialog.NewFont)
                    eachActivity.Refresh(1)
                Next
            End If
            ' The rich-text notice depends only on the active activity's type, even when the font
            ' was applied to every activity.
            If ActiveActivity.ActivityType = "Text" Then ShowInfoMessage("Font change was not applied to rich text on worksheet. Use the Text Editor under Options to format text.")
        End If
        If fontDialog IsNot Nothing Then fontDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Header and footer follow the same flow with their own property set. The dialog is given a
    ''' DeepClone result of the activity's properties, and the activity is reassigned only in the OK
    ''' branch.
    ''' </summary>
    Private Sub OpenHeaderFooterDialog(ByVal header As Boolean)

        If ActiveActivity Is Nothing Then Exit Sub

        Dim headerFooterDialog As New FormHeaderFooter
        Dim result As DialogResult

        If header Then
            headerFooterDialog.LoadHeaderProperties(Utilities.DeepClone(ActiveActivity.MyHeaderProperties))
            result = headerFooterDialog.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.OK Then
                If headerFooterDialog.RadioButtonActive.Checked = True Then
                    ActiveActivity.MyHeaderProperties = Utilities.DeepClone(headerFooterDialog.MyHeaderProperties)
                    ActiveActivity.Refresh(1)
                Else
                    For Each eachActivity As Activity In Activities
                        ' Each activity is assigned the result of its own DeepClone call, not the
                        ' dialog's object or one result shared through the loop.
                        eachActivity.MyHeaderProperties = Utilities.DeepClone(headerFooterDialog.MyHeaderProperties)
                        eachActivity.Refresh(1)
                    Next
                End If
            End If
        Else
            headerFooterDialog.LoadFooterProperties(Utilities.DeepClone(ActiveActivity.MyFooterProperties))
            result = headerFooterDialog.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.OK Then
                If headerFooterDialog.RadioButtonActive.Checked = True Then
                    ActiveActivity.MyFooterProperties = Utilities.DeepClone(headerFooterDialog.MyFooterProperties)
                    ActiveActivity.Refresh(1)
                Else
                    For Each eachActivity As Activity In Activities
                        eachActivity.MyFooterProperties = Utilities.DeepClone(headerFooterDialog.MyFooterProperties)
                        eachActivity.Refresh(1)
                    Next
                End If
            End If
        End If
        If headerFooterDialog IsNot Nothing Then headerFooterDialog.Dispose()

    End Sub

    ''' <summary>
    ''' The two scopes treat text differently. For the active activity, the dialog's title,
    ''' instructions and epigraph text are copied out to the activity's own text properties.
    ''' </summary>
    Public Sub OpenTitleGroupDialog()

        If ActiveActivity Is Nothing Then Exit Sub

        Dim titleGroupDialog As New FormTitleGroupDialog
        ' The dialog is given the result of the properties' own Clone, cast back to
        ' TitleGroupProperties, instead of a DeepClone result.
        titleGroupDialog.MyTitleGroupProperties = CType(ActiveActivity.MyTitleGroupProperties.Clone, TitleGroupProperties)
        Dim result As DialogResult = titleGroupDialog.ShowDialog(Me)

        If result = Windows.Forms.DialogResult.OK Then
            If titleGroupDialog.RadioButtonActive.Checked = True Then
                ActiveActivity.MyTitleGroupProperties = CType(titleGroupDialog.MyTitleGroupProperties.Clone, TitleGroupProperties)
                ActiveActivity.TitleText = ActiveActivity.MyTitleGroupProperties.Title.TitleText
                ActiveActivity.InstructionsText = ActiveActivity.MyTitleGroupProperties.Instructions.InstructionsText
                ActiveActivity.EpigraphText = ActiveActivity.MyTitleGroupProperties.Epigraph.Text
                ActiveActivity.RefreshPropertyGrid()
                ActiveActivity.Refresh(1)
            Else
                ' For all activities only the formatting spreads. After the dialog's properties
                ' are cloned, each clone's title, instructions and epigraph text are overwritten
                ' with that activity's existing texts, so text typed in the dialog is kept for no
                ' activity, the active one included.
                For Each eachActivity As Activity In Activities
                    eachActivity.MyTitleGroupProperties = CType(titleGroupDialog.MyTitleGroupProperties.Clone, TitleGroupProperties)
                    eachActivity.MyTitleGroupProperties.Title.TitleText = eachActivity.TitleText
                    eachActivity.MyTitleGroupProperties.Instructions.InstructionsText = eachActivity.InstructionsText
                    eachActivity.MyTitleGroupProperties.Epigraph.Text = eachActivity.EpigraphText
                    eachActivity.RefreshPropertyGrid()
                    eachActivity.Refresh(1)
                Next
            End If
        End If
        If titleGroupDialog IsNot Nothing Then titleGroupDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Border settings follow the same clone, show and apply-on-OK pattern, and Cancel leaves the
    ''' activity's border properties as they were assigned.
    ''' </summary>
    Public Sub OpenBorderDialog()

        If ActiveActivity Is Nothing Then Exit Sub

        Dim borderDialog As New FormBorder
        borderDialog.MyBorderProperties = Utilities.DeepClone(ActiveActivity.MyBorderProperties)
        Dim result As DialogResult = borderDialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            If borderDialog.RadioButtonActive.Checked = True Then
                ActiveActivity.MyBorderProperties = Utilities.DeepClone(borderDialog.MyBorderProperties)
                ActiveActivity.Refresh(1)
            Else
                For Each eachActivity As Activity In Activities
                    eachActivity.MyBorderProperties = Utilities.DeepClone(borderDialog.MyBorderProperties)
                    eachActivity.Refresh(1)
                Next
            End If
        End If
        If borderDialog IsNot Nothing Then borderDialog.Dispose()

    End Sub

    Public Sub OpenBackgroundDialog()

        If ActiveActivity Is Nothing Then Exit Sub

        Dim backgroundDialog As New FormBackground
        ' The wait cursor covers the clone before the dialog opens and the reassignment and
        ' refresh after OK. It is reset to Default before the modal dialog shows.
        Cursor.Current = Cursors.WaitCursor
        backgroundDialog.MyBackgroundProperties = Utilities.DeepClone(ActiveActivity.MyBackgroundProperties)
        Cursor.Current = Cursors.Default
        Dim result As DialogResult = backgroundDialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor
            If backgroundDialog.RadioButtonActive.Checked = True Then
                ActiveActivity.MyBackgroundProperties = Utilities.DeepClone(backgroundDialog.MyBackgroundProperties)
                ActiveActivity.Refresh(1)
            Else
                For Each eachActivity As Activity In Activities
                    eachActivity.MyBackgroundProperties = Utilities.DeepClone(backgroundDialog.MyBackgroundProperties)
                    eachActivity.Refresh(1)
                Next
            End If
            Cursor.Current = Cursors.Default
        End If
        If backgroundDialog IsNot Nothing Then backgroundDialog.Dispose()

    End Sub

    ''' <summary>
    ''' There is no Nothing check, so ActiveActivity must be set. Only when ActiveActivity.PageSetup
    ''' returns True is the page refreshed and MenuUpdate rerun, which recomputes the navigation
    ''' state and the "n of m" label from the activity's pages.
    ''' </summary>
    Private Sub PageSetup()

        If ActiveActivity.PageSetup Then

            ActiveActivity.Refresh(1)
            MenuUpdate() 'the active activity changed use the initial setting

        End If

    End Sub

    ''' <summary>
    ''' There is no Nothing check, so callers must have an active activity before printing.
    ''' </summary>
    Private Sub Print()

        ActiveActivity.Print()

    End Sub

    ''' <summary>
    ''' A printer must be installed before any dialog opens; otherwise a warning is shown and
    ''' nothing changes. With an open activity, that activity's settings are edited; otherwise only
    ''' the application-wide settings are.
    ''' </summary>
    Private Sub PrinterOptions()

        If Not PrinterInstalled() Then
            ShowWarningMessage(My.Resources.MessagePrinterMustBeInstalledForPrinterProperties)
            Exit Sub
        End If
        If ActiveActivity IsNot Nothing Then 'modify printer settings for the activity
            ChangePrinterSettingsForActivity()
        Else 'modify printer settings for the application
            ChangePrinterSettingsForApplication()
        End If

    End Sub

    ''' <summary>
    ''' Chooses the dialog's starting point in order: the activity's print document when its
    ''' settings are valid and accessible, then the application settings under the same test, and
    ''' otherwise the parameterless PrepareDialog. A source that is valid but not accessible goes
    ''' straight to the parameterless form without trying the next source.
    ''' </summary>
    Private Sub ChangePrinterSettingsForActivity()

        Dim printerDialog As New FormPrinter

        'If the activity's printer settings are valid use them to prepare the format printer dialog
        If ActiveActivity.MyPrintDocument.PrinterSettings.IsValid Then
            If PrinterSettingsIsAccessible(ActiveActivity.MyPrintDocument.PrinterSettings) Then
                printerDialog.PrepareDialog(ActiveActivity.MyPrintDocument)
            Else
                printerDialog.PrepareDialog()
            End If
            'Otherwise if the app printer settings are valid use them to prepare the format printer dialog
        ElseIf MySettings.AppPrinterSettings.IsValid Then
            If PrinterSettingsIsAccessible(MySettings.AppPrinterSettings) Then
                printerDialog.PrepareDialog(MySettings.AppPrinterSettings)
            Else
                printerDialog.PrepareDialog()
            End If
            'Use defaults or learn from the print documents to set up
        Else
            printerDialog.PrepareDialog()
        End If
        Dim result As DialogResult = printerDialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            ' Nothing is written unless the dialog reports PrinterChanged. The activity gets both
            ' the printer settings and that printer's default page settings and is told through
            ' PrinterChanged. The application settings are updated as well, so the choice also
            ' becomes the app default.
            If printerDialog.PrinterChanged Then
                If ActiveActivity IsNot Nothing Then
                    ActiveActivity.MyPrintDocument.PrinterSettings = DeepClone(printerDialog.MyPrinterSettings)
                    ActiveActivity.MyPrintDocument.DefaultPageSettings = DeepClone(printerDialog.MyPrinterSettings.DefaultPageSettings)
                    ActiveActivity.PrinterChanged()
                End If
                MySettings.AppPrinterSettings = DeepClone(printerDialog.MyPrinterSettings)
            End If
        End If
        If printerDialog IsNot Nothing Then printerDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Reads and writes only the application-wide printer settings. This path makes no
    ''' accessibility check before preparing the dialog, and the dialog receives a DeepClone result.
    ''' </summary>
    Private Sub ChangePrinterSettingsForApplication()

        Dim printerDialog As New FormPrinter

        'If the app printer settings are valid use them to prepare the format printer dialog
        If MySettings.AppPrinterSettings.IsValid Then
            printerDialog.PrepareDialog(DeepClone(MySettings.AppPrinterSettings))
            'Use defaults or learn from the print documents to set up
        Else
            printerDialog.PrepareDialog()
        End If
        Dim result As DialogResult = printerDialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            If printerDialog.PrinterChanged Then
                MySettings.AppPrinterSettings = DeepClone(printerDialog.MyPrinterSettings)
            End If
        End If
        If printerDialog IsNot Nothing Then printerDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Derives a percent from the combo text to decide which zoom steps are available. Text that
    ''' does not parse, such as "Page Width", counts as 60, so both directions stay enabled. The
    ''' bounds of 25 and 300 match the range ProcessZoomValue accepts and the ends of m_ZoomList.
    ''' Empty text returns without touching any control.
    ''' </summary>
    Private Sub UpdateZoomButtons()

        If ComboBoxZoom.Text = String.Empty Then Exit Sub

        ' TrimEnd removes only trailing "%" characters, so "150%" gives "150", while a "%"
        ' anywhere else makes the parse fail.
        Dim newZoomText As String = ComboBoxZoom.Text.TrimEnd(CType("%", Char))
        Dim zoomPercent As Integer
        If Not Integer.TryParse(newZoomText, zoomPercent) Then zoomPercent = 60

        ComboBoxZoom.Enabled = True
        If zoomPercent <= 25 Then
            ToolStripButtonZoomOut.Enabled = False
            ToolStripMenuItemZoomOut.Enabled = False
        Else
            ToolStripButtonZoomOut.Enabled = True
            ToolStripMenuItemZoomOut.Enabled = True
        End If
        If zoomPercent >= 300 Then
            ToolStripButtonZoomIn.Enabled = False
            ToolStripMenuItemZoomIn.Enabled = False
        Else
            ToolStripButtonZoomIn.Enabled = True
            ToolStripMenuItemZoomIn.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Applies the combo's current selection. The two named entries compute a fit-to-display
    ''' percent from the activity's display size and bounds, with 40 added to the bound and a floor
    ''' of 25% but no ceiling. Any other text is parsed as a percent and falls back to 60%.
    ''' </summary>
    Private Sub ProcessZoom()

        If ActiveActivity Is Nothing Then Exit Sub
        If m_BlockComboZoomEvent Then Exit Sub

        Dim i, y, whole, paperWidth As Integer
        Dim zoom As Decimal
        Dim zoomText As String = String.Empty
        Dim x As Integer

        Select Case ComboBoxZoom.Text
            Case "Page Width"
                paperWidth = CInt(ActiveActivity.AcquireDisplayWidth)
                x = ActiveActivity.BoundsWidth
                ' For example, a display width of 800 and a bounds width of 760 give 800 / 800 *
                ' 100 = 100, so "100%" replaces "Page Width" in the combo.
                y = CInt(paperWidth / (x + 40) * 100)
                If y < 25 Then y = 25 'min 25%
                zoom = y * 0.01D
                ComboBoxZoom.Text = y.ToString(CultureInfo.InvariantCulture) & "%"
            Case "Whole Page"
                paperWidth = CInt(ActiveActivity.AcquireDisplayWidth)
                whole = CInt(ActiveActivity.AcquireDisplayHeight)
                x = ActiveActivity.BoundsWidth
                i = ActiveActivity.BoundsHeight
                ' Picks the tighter dimension by comparing the raw ratios without the added 40,
                ' then computes the percent from that dimension with it. For example, a display of
                ' 800 by 600 and bounds of 850 by 1100 give 0.94 against 0.55, so height wins and
                ' y = CInt(600 / 1140 * 100) = 53.
                If paperWidth / x < whole / i Then
                    y = CInt(paperWidth / (x + 40) * 100)
                    If y < 25 Then y = 25 'min 25%
                    zoom = y * 0.01D
                Else
                    y = CInt(whole / (i + 40) * 100)
                    If y < 25 Then y = 25 'min 25%
                    zoom = y * 0.01D
                End If
                ' The combo then shows the computed percent instead of "Whole Page", so a later
                ' zoom step starts from that number.
                ComboBoxZoom.Text = y.ToString(CultureInfo.InvariantCulture) & "%"
            Case Else
                zoomText = ComboBoxZoom.Text.TrimEnd(CType("%", Char))
                ' Parsed values are applied here without the 25 to 300 check that ProcessZoomValue
                ' makes.
                If Integer.TryParse(zoomText, y) Then
                    zoom = y * 0.01D
                Else
                    zoom = 0.6D
                End If
        End Select
        ' m_CurrentComboZoomText holds the text as rewritten above, so for the named entries it
        ' stores the computed percent rather than the entry name.
        m_CurrentComboZoomText = ComboBoxZoom.Text
        ' The zoom is saved to settings and pushed to the activity before DrawPage.
        ' UpdateZoomButtons runs last so the step controls see the new combo text.
        MySettings.AppSettings.Zoom = zoom
        ActiveActivity.Zoom = zoom
        ActiveActivity.DrawPage()
        UpdateZoomButtons()

    End Sub

    ''' <summary>
    ''' Handles typed input. Every "%" is removed wherever it appears, so "1%50" reads as 150, and
    ''' unparseable text such as "abc" becomes 60 and is applied. Values outside 25 to 300 show a
    ''' message and return, leaving the combo text as typed and applying nothing.
    ''' </summary>
    Private Sub ProcessZoomValue(ByVal zoomValue As String)

        If ActiveActivity Is Nothing Then Exit Sub
        If m_BlockComboZoomEvent Then Exit Sub

        Dim sb As New StringBuilder
        For i As Integer = 0 To zoomValue.Length - 1 'strips out the percent symbol and stores the numeric portion in sb
            If zoomValue.Substring(i, 1) <> "%" Then sb.Append(zoomValue.Substring(i, 1))
        Next
        Dim y As Integer
        If Not Integer.TryParse(sb.ToString, y) Then
            y = 60
        End If
        If y < 25 Or y > 300 Then
            ShowInfoMessage(My.Resources.MessageEnterANumberBetween & " 25 " & My.Resources.TextAnd & " 300.")
            Exit Sub
        End If
        ' y is known to lie between 25 and 300 here, so zoom lies between 0.25 and 3.0.
        Dim zoom As Decimal = y * 0.01D
        ' Rewrites the combo text as the applied value plus one "%", so "150" and "150%%" both
        ' display as "150%".
        ComboBoxZoom.Text = y.ToString(CultureInfo.InvariantCulture) & "%"
        m_CurrentComboZoomText = ComboBoxZoom.Text
        MySettings.AppSettings.Zoom = zoom
        ActiveActivity.Zoom = zoom
        ActiveActivity.DrawPage()
        UpdateZoomButtons()

    End Sub

    ''' <summary>
    ''' Steps to the neighbouring entry of the ascending m_ZoomList. The current percent is read
    ''' from the combo, and text such as "Page Width" falls back to 60.
    ''' </summary>
    Private Sub ProcessZoom(ByVal zoomDirection As String)

        If ActiveActivity Is Nothing Then Exit Sub

        'get current zoom 
        Dim currentZoomText As String = ComboBoxZoom.Text.TrimEnd(CType("%", Char))
        Dim currentZoomInteger As Integer
        ' This parse uses the invariant culture, while UpdateZoomButtons and ProcessZoom() parse
        ' with the current culture.
        If Not Integer.TryParse(currentZoomText, NumberStyles.Integer, CultureInfo.InvariantCulture, currentZoomInteger) Then currentZoomInteger = 60
        Dim currentZoom As Decimal = currentZoomInteger * 0.01D
        Dim i As Integer
        Dim zoom As Decimal
        Dim zoomText As String

        Select Case zoomDirection
            Case "zoomin"
                ' Zoom in takes the first entry above the current factor; for example, 100% gives
                ' 1.5 and 60% gives 0.66. If no entry is larger, the loop ends with zoom holding
                ' the last entry, 3.0, which is applied again.
                For i = 0 To m_ZoomList.Items.Count - 1
                    zoom = CDec(m_ZoomList.Items(i))
                    If zoom > currentZoom Then
                        Exit For
                    End If
                Next
            Case "zoomout"
                ' Zoom out scans downward for the first entry below the current factor, so 100%
                ' gives 0.75. At 25% or lower, the loop ends with zoom at the first entry, 0.25.
                For i = m_ZoomList.Items.Count - 1 To 0 Step -1
                    zoom = CDec(m_ZoomList.Items(i))
                    If zoom < currentZoom Then
                        Exit For
                    End If
                Next
        End Select
        ' zoom stays 0 only for a direction other than "zoomin" or "zoomout", or when m_ZoomList
        ' is empty, and in that case nothing changes.
        If zoom > 0 Then
            MySettings.AppSettings.Zoom = zoom
            ActiveActivity.Zoom = zoom
            ActiveActivity.DrawPage()
            ' The flag is raised while the combo text is rewritten. ProcessZoom and
            ' ProcessZoomValue both check it, so they return at once if a combo event reaches them
            ' instead of applying the value again.
            m_BlockComboZoomEvent = True
            zoomText = CInt(zoom * 100).ToString(CultureInfo.InvariantCulture) & "%"
            ComboBoxZoom.Text = zoomText
            m_BlockComboZoomEvent = False
            UpdateZoomButtons()
        End If

    End Sub

End Class
