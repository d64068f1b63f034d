Imports System.Drawing.Printing

''' <summary>
''' Output jobs of a worksheet: page setup, print, printer, PDF and image export, driven through
''' the main window's handlers with the dialogs answered as a user would (helpers in
''' WorksheetJobsTests.vb). Prints go to the machine's printer (the CUPS "PDF" printer here).
''' </summary>
Partial Public Class WorksheetJobsTests

    ''' <summary>
    ''' Searches the form's nested controls as well as its direct children, and takes the first
    ''' control with that name. First throws if no control has the name, and CType throws if the
    ''' control is not of type T.
    ''' </summary>
    Private Shared Function Named(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First, T)
    End Function

    ' ---- Page setup ----
    <Fact>
    Public Sub PageSetupTurnsThePage()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Try
                     ' The word search opens in portrait. The test checks this first so that the
                     ' later checks show that Page Setup turned the page.
                     Assert.True(a.BoundsWidth < a.BoundsHeight)
                     ' Takes a copy of the four margins so the later comparison uses the values
                     ' from before the dialog, not whatever the document's margins become
                     ' afterwards.
                     Dim margins = CType(a.MyPrintDocument.DefaultPageSettings.Margins.Clone, Margins)
                     ' Adds a handler pair: a test that picks the Page Setup window by its title,
                     ' and the answer to give that window. The pair is added before Press because
                     ' the dialog appears while the press runs.
                     Handlers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) f.Text = "Page Setup",
                         Sub(f)
                             ' Sets three things as a user would: landscape orientation, a left
                             ' margin typed in millimetres, then OK.
                             Named(Of RadioButton)(f, "radio_landscape").Checked = True
                             Named(Of Control)(f, "textbox_left").Text = "30"
                             Named(Of Button)(f, "button_ok").PerformClick()
                         End Sub))
                     Press(w.ToolStripButtonPageSetup)
                     ' After OK, the worksheet bounds, the on-screen page picture and the
                     ' program-wide printer settings all show the wider-than-tall page.
                     Assert.True(a.BoundsWidth > a.BoundsHeight)
                     Assert.True(Display(a).Display.PictureBoxPage.Width > Display(a).Display.PictureBoxPage.Height)
                     Assert.True(MySettings.AppPrinterSettings.DefaultPageSettings.Landscape)
                     ' Margins left alone stay as they were; the one typed (in millimetres) comes back.
                     Dim after = a.MyPrintDocument.DefaultPageSettings.Margins
                     ' Margins are kept in hundredths of an inch, and 0.254 turns them back into
                     ' millimetres. For example, 30 mm is about 118 hundredths, 118 × 0.254 =
                     ' 29.97, and that rounds to 30. The other three margins must equal the copy
                     ' taken before the dialog.
                     Assert.Equal({margins.Top, margins.Right, margins.Bottom, 30}, {after.Top, after.Right, after.Bottom, CInt(Math.Round(after.Left * 0.254))})
                 Finally
                     ' Clears the program-wide landscape flag so the orientation chosen here does
                     ' not carry into later tests that share those settings.
                     MySettings.AppPrinterSettings.DefaultPageSettings.Landscape = False
                 End Try
             End Sub)
    End Sub

    ''' <summary>Counts the pages the worksheet sends to the printer.</summary>
    Private Shared Function PrintedPages(ByVal w As FormWorkspace, ByVal a As Activity, ByVal answer As Action(Of FormPrintDialog)) As Integer
        ' Every PrintPage event raised on the worksheet's print document is one page sent to the
        ' printer, so the closure below adds one per page.
        Dim count As Integer
        Dim counter As PrintPageEventHandler = Sub(s, e) count += 1
        AddHandler a.MyPrintDocument.PrintPage, counter
        ' The answer for the print dialog is queued before Press because the dialog shows during
        ' the press. The count is read as soon as Press returns, so only pages printed during that
        ' press are counted.
        WhenShown(answer)
        Press(w.ToolStripMenuItemPrint)
        ' Removes the counter so later prints in the same test are not counted by this closure.
        RemoveHandler a.MyPrintDocument.PrintPage, counter
        Return count
    End Function

    ' ---- Print ----
    <Fact>
    Public Sub PrintSendsWorksheetAndKeyPages()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 TwoPages(a)
                 Dim printed = PrintedPages(w, a, Sub(d)
                                                      d.UpDownWorksheets.Value = 1
                                                      d.UpDownAnswerKeys.Value = 1
                                                      d.ButtonPrint.PerformClick()
                                                  End Sub)
                 ' One worksheet copy and one answer-key copy each print every page, so a document
                 ' of N pages must raise 2N page events.
                 Assert.Equal(2 * a.Pages.Count, printed)
             End Sub)
    End Sub

    ''' <summary>A page range prints only those pages; a range outside the document, or one
    ''' running backwards, is refused with a warning and the dialog stays open.</summary>
    <Fact>
    Public Sub PrintKeepsToThePageRange()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 TwoPages(a)
                 Dim printed = PrintedPages(w, a, Sub(d)
                                                      d.UpDownWorksheets.Value = 1
                                                      d.UpDownAnswerKeys.Value = 0
                                                      ' The range is from page 2 to page 2, with one
                                                      ' worksheet copy and no key, so exactly one page
                                                      ' event is expected.
                                                      d.RadioButtonPages.Checked = True
                                                      d.TextBoxFromPage.Text = "2"
                                                      d.TextBoxToPage.Text = "2"
                                                      d.ButtonPrint.PerformClick()
                                                  End Sub)
                 Assert.Equal(1, printed)
                 ' Two ranges that must be refused: 1 to 9 runs past the document's end, and 2 to
                 ' 1 runs backwards.
                 For Each range As String() In {({"1", "9"}), ({"2", "1"})}
                     Dim stayedOpen As Boolean
                     ' Cleared so that the Contains check below sees only the warnings from this
                     ' attempt.
                     Messages.Clear()
                     printed = PrintedPages(w, a, Sub(d)
                                                      d.RadioButtonPages.Checked = True
                                                      d.TextBoxFromPage.Text = range(0)
                                                      d.TextBoxToPage.Text = range(1)
                                                      d.ButtonPrint.PerformClick()
                                                      ' Lets the click's warning and any closing of the
                                                      ' dialog finish before Visible is read. Cancel then
                                                      ' closes the dialog so that Press can return.
                                                      Application.DoEvents()
                                                      stayedOpen = d.Visible
                                                      d.ButtonCancel.PerformClick()
                                                  End Sub)
                     Assert.Equal(0, printed)
                     Assert.True(stayedOpen)
                     ' Whichever bound was wrong, the warning must start with the program's
                     ' page-range message and end with " 2.".
                     Assert.Contains(Messages, Function(m) m.StartsWith(Global.ZallaLor.VocabularyWF4.My.Resources.Resources.MessageValueNotWithinPageRange) AndAlso m.EndsWith(" 2."))
                 Next
             End Sub)
    End Sub

    ''' <summary>The printed page holds the whole page: under Mono's printer Graphics its text came
    ''' out 100/72 too large and the footer fell off the paper. The CUPS PDF printer writes the job
    ''' to ~/PDF a moment later.</summary>
    <Fact>
    Public Sub PrintedPageKeepsTheFooter()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' The folder where the docstring says the PDF printer writes its jobs. A missing
                 ' folder counts as no files, so the first run on a machine does not throw.
                 Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
                 Dim jobs As Func(Of String()) = Function() If(Directory.Exists(folder), Directory.GetFiles(folder), New String() {})
                 ' A snapshot of the files already there. Only files added after the print are
                 ' read.
                 Dim before As String() = jobs()
                 PrintedPages(w, a, Sub(d)
                                        d.UpDownWorksheets.Value = 1
                                        d.UpDownAnswerKeys.Value = 0
                                        d.ButtonPrint.PerformClick()
                                    End Sub)
                 Dim text As String = String.Empty
                 Dim watch As Stopwatch = Stopwatch.StartNew
                 ' The job file appears a moment after the print, so the loop checks every 250 ms
                 ' for up to 20 seconds. It reads all new files as lowercase text through
                 ' pdftotext and stops as soon as the body text shows up.
                 Do Until text.Contains("ice and snow") OrElse watch.Elapsed.TotalSeconds > 20
                     Threading.Thread.Sleep(250)
                     text = String.Join(" ", jobs().Except(before).Select(Function(f) ToolOutput("pdftotext", """" & f & """ -").ToLowerInvariant))
                 Loop
                 Assert.Contains("ice and snow", text)
                 ' The footer text must also be in the printed file, which shows that the bottom
                 ' of the page reached the paper.
                 Assert.Contains("vocabulary worksheet factory", text)
             End Sub)
    End Sub

    ' ---- Printer options ----
    <Fact>
    Public Sub PrinterDialogShowsTheWorksheetsPrinter()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' Sets landscape on this worksheet's own document, so the printer dialog must
                 ' show the worksheet's page settings rather than the program default.
                 a.MyPrintDocument.DefaultPageSettings.Landscape = True
                 Dim shown As String = Nothing
                 Dim landscape As Boolean
                 WhenShown(Of FormPrinter)(Sub(d)
                                               shown = d.ComboBoxPrinters.Text
                                               landscape = d.MyPrinterSettings.DefaultPageSettings.Landscape
                                               d.ButtonOk.PerformClick()
                                           End Sub)
                 Press(w.ToolStripMenuItemPrinter)
                 ' A new PrinterSettings names the machine's default printer, which is the printer
                 ' the dialog is expected to show for a new worksheet.
                 Assert.Equal(New PrinterSettings().PrinterName, shown)
                 Assert.True(landscape)
                 ' After OK, the worksheet's print document uses the printer that the dialog
                 ' showed.
                 Assert.Equal(shown, a.MyPrintDocument.PrinterSettings.PrinterName)
             End Sub)
    End Sub

    ''' <summary>Without a Windows printer driver window, Printer Properties ends in the program's warning.</summary>
    <Fact>
    Public Sub PrinterPropertiesWarnsWithoutADriverWindow()
        OnUi(Sub(w)
                 Open(w, "Word Search", "Glaciation.vwl")
                 WhenShown(Of FormPrinter)(Sub(d)
                                               d.ButtonPrinterProperties.PerformClick()
                                               ' Cancel closes the printer dialog after the
                                               ' warning, so that Press returns and the message can
                                               ' be checked.
                                               d.ButtonCancel.PerformClick()
                                           End Sub)
                 Press(w.ToolStripMenuItemPrinter)
                 Assert.Contains(Global.ZallaLor.VocabularyWF4.My.Resources.Resources.MessagePrinterPropertiesNotAccessed, Messages)
             End Sub)
    End Sub

    ' ---- Export PDF ----
    <Fact>
    Public Sub ExportPdfWritesWorksheetAndKey()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' A GUID in the name keeps parallel or repeated runs from sharing files. The key
                 ' file's path is this path with "_key" added before ".pdf".
                 Dim filePath As String = Path.Combine(Path.GetTempPath(), "t1-" & Guid.NewGuid.ToString("N") & ".pdf")
                 Dim keyPath As String = filePath.Replace(".pdf", "_key.pdf")
                 ' A4 landscape, as Page Setup leaves it (Mono lists A4 with Kind Custom).
                 a.MyPrintDocument.DefaultPageSettings.PaperSize = a.MyPrintDocument.PrinterSettings.PaperSizes.Cast(Of PaperSize).First(Function(p) p.PaperName = "A4")
                 a.MyPrintDocument.DefaultPageSettings.Landscape = True
                 Try
                     WhenShown(Of FormExportPdf)(Sub(d)
                                                     d.CheckBoxWorksheet.Checked = True
                                                     d.CheckBoxKey.Checked = True
                                                     ' The file dialog's answer is queued inside the
                                                     ' export dialog's answer, because the file dialog
                                                     ' only appears after OK.
                                                     WhenFileDialog(filePath, 1)
                                                     d.ButtonOk.PerformClick()
                                                 End Sub)
                     Press(w.ToolStripMenuItemPdf)
                     Assert.Contains("Export was successful.", Messages)
                     For Each file As String In {filePath, keyPath}
                         Dim text As String = ToolOutput("pdftotext", """" & file & """ -").ToLowerInvariant
                         Assert.Contains("ice and snow", text)
                         Assert.Contains("glacier", text)
                         ' The worksheet's paper and orientation.
                         Assert.Contains("842 x 595 pts (A4)", ToolOutput("pdfinfo", """" & file & """"))
                     Next
                 Finally
                     ' File.Delete does nothing when a file is missing, so cleanup still works if
                     ' the export failed before writing one or both files.
                     File.Delete(filePath)
                     File.Delete(keyPath)
                 End Try
             End Sub)
    End Sub

    ''' <summary>The standard output of a command-line tool (pdftotext, pdfinfo, ps2ascii).</summary>
    Friend Shared Function ToolOutput(ByVal tool As String, ByVal arguments As String) As String
        ' UseShellExecute must be False to redirect standard output.
        Dim start As New ProcessStartInfo(tool, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(start)
            ' Reads all the output before waiting for exit. Waiting first could hang once the tool
            ' filled the output pipe and blocked.
            Dim text As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return text
        End Using
    End Function

    ' ---- Export image ----
    <Fact>
    Public Sub ExportImageWritesThePage()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim filePath As String = Path.Combine(Path.GetTempPath(), "t1-" & Guid.NewGuid.ToString("N") & ".png")
                 Try
                     WhenFileDialog(filePath, 4)
                     Press(w.ToolStripMenuItemImage)
                     Assert.Contains("Export as image has been completed.", Messages)
                     Using image As Image = Image.FromFile(filePath)
                         Assert.Equal(Imaging.ImageFormat.Png.Guid, image.RawFormat.Guid)
                         ' The PNG's pixel size must equal the worksheet's page bounds, and its
                         ' raw format must be PNG rather than just its file name.
                         Assert.Equal(New Size(a.BoundsWidth, a.BoundsHeight), image.Size)
                     End Using
                 Finally
                     File.Delete(filePath)
                 End Try
             End Sub)
    End Sub

    ''' <summary>In the Lite edition only some activities may be exported as images.</summary>
    <Fact>
    Public Sub LiteEditionRefusesImagesOfOtherActivities()
        OnUi(Sub(w)
                 ' Keeps the current edition flag and restores it in Finally, so switching to Lite
                 ' here does not leak into other tests.
                 Dim light As Boolean = MyGlobalVariables.Light
                 Try
                     MyGlobalVariables.Light = True
                     Dim a = Open(w, "Crossword", "Glaciation.vwl")
                     Messages.Clear()
                     Press(w.ToolStripMenuItemImage)
                     ' Only the wording is checked: some message must mention that this activity
                     ' can be exported as an image.
                     Assert.Contains(Messages, Function(m) m.Contains("can be exported as an image"))
                 Finally
                     MyGlobalVariables.Light = light
                 End Try
             End Sub)
    End Sub
End Class
