' A print options dialog that edits a cloned copy of a document's printer settings and lets the
' user pick a printer, a page range, collation, and the number of worksheet and answer key copies.
' PrepareDialog must be called before the form is shown, because it fills the clone, the printer
' list and any saved copy settings. The Print button checks the range and writes the choices to
' MyPrinterSettings, WorksheetCopies and AnswerKeyCopies for the caller to read. Closing the form
' stores the copy settings in the application settings when the save box is checked.
' PrinterChanged reports whether a different printer was chosen.
Imports System.Drawing.Printing

Public Class FormPrintDialog

    ''' <summary>
    ''' Starts as a fresh settings object, so if cloning in PrepareDialog throws, this instance (or
    ''' the one set before) is what the dialog edits.
    ''' </summary>
    Dim _myPrinterSettings As New PrinterSettings
    Public Property MyPrinterSettings() As PrinterSettings
        Get
            Return _myPrinterSettings
        End Get
        Set(ByVal value As PrinterSettings)
            _myPrinterSettings = value
        End Set
    End Property

    Dim _worksheetCopies As Short
    Public Property WorksheetCopies() As Short
        Get
            Return _worksheetCopies
        End Get
        Set(ByVal value As Short)
            _worksheetCopies = value
        End Set
    End Property

    Dim _answerKeyCopies As Short
    Public Property AnswerKeyCopies() As Short
        Get
            Return _answerKeyCopies
        End Get
        Set(ByVal value As Short)
            _answerKeyCopies = value
        End Set
    End Property

    ''' <summary>
    ''' Set only when the combo box selects a different printer name; nothing in this class resets
    ''' it.
    ''' </summary>
    Dim _printerChanged As Boolean
    Public Property PrinterChanged() As Boolean
        Get
            Return _printerChanged
        End Get
        Set(ByVal value As Boolean)
            _printerChanged = value
        End Set
    End Property

    Public Sub PrepareDialog(ByVal printDocument As Printing.PrintDocument, ByVal numberOfPages As Integer)
        'load a copy of the PrinterSettings object to ensure we get the latest changes
        Try
            ' Editing a clone keeps the document's own settings untouched while the dialog is
            ' open; a Win32 or access violation exception leaves the current MyPrinterSettings in
            ' place.
            MyPrinterSettings = Utilities.DeepClone(printDocument.PrinterSettings)
        Catch ex As System.ComponentModel.Win32Exception
            'ignore
        Catch ex As System.AccessViolationException
            'ignore
        End Try
        Try
            ' Page orientation, size and source come from the document's page settings rather than
            ' the printer's defaults; an invalid printer skips whichever of these assignments
            ' remain.
            MyPrinterSettings.DefaultPageSettings.Landscape = printDocument.DefaultPageSettings.Landscape
            MyPrinterSettings.DefaultPageSettings.PaperSize = printDocument.DefaultPageSettings.PaperSize
            MyPrinterSettings.DefaultPageSettings.PaperSource = printDocument.DefaultPageSettings.PaperSource
        Catch ex As Drawing.Printing.InvalidPrinterException
        End Try

        ' Runs after the clone so that the printer name it matches against is the cloned one.
        LoadPrinters()

        If MySettings.AppSettings.PrintDialogSettings.SaveCopySettings Then
            CheckBoxSaveSettings.Checked = True
            UpDownWorksheets.Value = MySettings.AppSettings.PrintDialogSettings.PrintWorksheets
            UpDownAnswerKeys.Value = MySettings.AppSettings.PrintDialogSettings.PrintAnswerKeys
            CheckBoxCollate.Checked = MySettings.AppSettings.PrintDialogSettings.Collate
        End If

        ' Set here explicitly because loading a saved Collate value equal to the current state
        ' raises no CheckedChanged event.
        If CheckBoxCollate.CheckState = CheckState.Checked Then
            PictureBoxCollate.Image = My.Resources.CollateYes
        Else
            PictureBoxCollate.Image = My.Resources.CollateNo
        End If

        ' Applies the same collate lock as CheckBoxRegenerateCheckedChanged for the box's state at
        ' load time.
        If CheckBoxRegenerate.Checked Then
            CheckBoxCollate.Checked = True
            CheckBoxCollate.Enabled = False
        Else
            CheckBoxCollate.Enabled = True
        End If

        TextBoxFromPage.Text = MyPrinterSettings.FromPage
        TextBoxToPage.Text = MyPrinterSettings.ToPage
        ' With fewer than two pages, only the All pages option stays available.
        If numberOfPages < 2 Then
            RadioButtonPages.Enabled = False
            RadioButtonOddPages.Enabled = False
            RadioButtonEvenPages.Enabled = False
        End If
    End Sub

    Private Sub LoadPrinters()
        Dim sPrinter As String = String.Empty
        ComboBoxPrinters.BeginUpdate()
        For Each sPrinter In PrinterSettings.InstalledPrinters
            ComboBoxPrinters.Items.Add(sPrinter)
            ' Setting Text to the current printer's name may raise SelectedIndexChanged, but the
            ' name comparison there keeps PrinterChanged false.
            If sPrinter = MyPrinterSettings.PrinterName Then
                ComboBoxPrinters.Text = sPrinter
            End If
        Next
        ComboBoxPrinters.EndUpdate()
    End Sub

    Private Sub ButtonPrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        'validate page range
        Dim fromPage As Integer = MyPrinterSettings.FromPage
        Dim toPage As Integer = MyPrinterSettings.ToPage
        Dim minPage As Integer = MyPrinterSettings.MinimumPage
        Dim maxPage As Integer = MyPrinterSettings.MaximumPage

        Select Case True

            Case RadioButtonAllPages.Checked
                'do nothing

            Case RadioButtonPages.Checked
                If TextBoxFromPage.Text.Trim <> String.Empty Then
                    If Not Integer.TryParse(TextBoxFromPage.Text.Trim, fromPage) Then
                        ' Unparsable text becomes one below the minimum so the range check rejects
                        ' it, e.g. min 1, max 5 and "abc" gives 0, which shows the warning.
                        fromPage = minPage - 1
                    End If
                End If
                If TextBoxToPage.Text.Trim <> String.Empty Then
                    If Not Integer.TryParse(TextBoxToPage.Text.Trim, toPage) Then
                        toPage = minPage - 1
                    End If
                End If
                ' Rejects either end outside min to max, or a reversed range, e.g. From 4 To 2.
                If fromPage < minPage Or fromPage > maxPage Or toPage < minPage Or toPage > maxPage Or fromPage > toPage Then
                    Utilities.ShowWarningMessage(My.Resources.MessageValueNotWithinPageRange & " " & minPage & " " & My.Resources.TextAnd & " " & maxPage & ".")
                    ' Clearing the result keeps the form open so the user can correct the range.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                Else
                    MyPrinterSettings.FromPage = fromPage
                    MyPrinterSettings.ToPage = toPage
                End If

            Case RadioButtonOddPages.Checked
                ' Odd and even differ here only in their starting page; both run to the maximum
                ' page.
                MyPrinterSettings.FromPage = 1
                MyPrinterSettings.ToPage = maxPage

            Case RadioButtonEvenPages.Checked
                MyPrinterSettings.FromPage = 2
                MyPrinterSettings.ToPage = maxPage

        End Select

        MyPrinterSettings.Collate = CheckBoxCollate.Checked

        If UpDownWorksheets.Text.Trim <> String.Empty Then
            ' An empty up-down box counts as zero copies.
            WorksheetCopies = CShort(UpDownWorksheets.Text)
        Else
            WorksheetCopies = 0
        End If

        If UpDownAnswerKeys.Text.Trim <> String.Empty Then
            AnswerKeyCopies = CShort(UpDownAnswerKeys.Text)
        Else
            AnswerKeyCopies = 0
        End If

    End Sub

    Private Sub RadioButtonPagesCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonPages.CheckedChanged
        If RadioButtonPages.Checked Then
            TextBoxToPage.Enabled = True
            TextBoxFromPage.Enabled = True
            LabelTo.Enabled = True
            LabelFrom.Enabled = True
        Else
            TextBoxToPage.Enabled = False
            TextBoxFromPage.Enabled = False
            LabelTo.Enabled = False
            LabelFrom.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxCollateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCollate.CheckedChanged
        If CheckBoxCollate.CheckState = CheckState.Checked Then
            PictureBoxCollate.Image = My.Resources.CollateYes
        Else
            PictureBoxCollate.Image = My.Resources.CollateNo
        End If
    End Sub

    Private Sub PrintDialogFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including cancel, so checked copy settings are saved either way.
        If CheckBoxSaveSettings.Checked Then
            MySettings.AppSettings.PrintDialogSettings.SaveCopySettings = True
            MySettings.AppSettings.PrintDialogSettings.PrintWorksheets = UpDownWorksheets.Value
            MySettings.AppSettings.PrintDialogSettings.PrintAnswerKeys = UpDownAnswerKeys.Value
            MySettings.AppSettings.PrintDialogSettings.Collate = CheckBoxCollate.Checked
        Else
            MySettings.AppSettings.PrintDialogSettings.SaveCopySettings = False
        End If
    End Sub

    Private Sub ComboBoxPrintersSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPrinters.SelectedIndexChanged
        ' Comparing first avoids flagging a change when the same printer is selected again.
        If Not ComboBoxPrinters.Text = MyPrinterSettings.PrinterName Then
            MyPrinterSettings.PrinterName = ComboBoxPrinters.Text
            PrinterChanged = True
        End If
    End Sub

    Private Sub CheckBoxRegenerateCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegenerate.CheckedChanged
        ' Regenerating between copies forces all pages and collation and locks both choices until
        ' it is unchecked.
        If CheckBoxRegenerate.Checked Then
            CheckBoxCollate.Checked = True
            CheckBoxCollate.Enabled = False
            RadioButtonAllPages.Checked = True
            GroupPrintRange.Enabled = False
            Utilities.ShowInfoMessage("For regenerate between copies, page range will be all pages, pages will be collated, and number of answer keys will equal answer keys per regenerated worksheet.")
        Else
            CheckBoxCollate.Enabled = True
            GroupPrintRange.Enabled = True
        End If
    End Sub

End Class
