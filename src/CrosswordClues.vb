Imports DotNetMagic.Controls
Imports DotNetMagic.Common
Imports DotNetMagic.Core
Imports dbAutoTrack.PDFWriter.Fonts
Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' Builds the across and down clue lists of a CrosswordActivity and lays them into Tables, one
''' table per page, for screen and PDF drawing.
''' </summary>
Public Class CrosswordClues
    Implements IDisposable

    ' Declarations
    Private m_CluesAcross As CellCollection = New CellCollection()
    Private m_CluesDown As CellCollection = New CellCollection()
    Private m_CluesAll As CellCollection = New CellCollection()
    Private m_AcrossHeading As String = "Across"
    Private m_DownHeading As String = "Down"
    Private m_Width As Integer                      ' Clue Column Width
    Private m_Left As Integer                       ' Column left coordinate
    Private m_Font As Font                          ' Clue Text Font
    Private m_Color As Color                        ' Cue Text Color
    Private m_HeadingFont As Font                   ' Column Headings Font
    Private m_HeadingColor As Color                 ' Column Headings Text Color
    Private m_HideAcross As Boolean                 ' Hides across clue Text (Crossword Activity only)
    Private m_HideDown As Boolean                   ' Hides down clue Text (Crossword Activity only)
    Private _tables As TableCollection = New TableCollection()      ' Navigates clues list
    Private _visible As Boolean

    ' Accessors
    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

    ' Formats clues by column and row to be used by crossword activity
    Public Sub LoadClues(ByVal objParent As CrosswordActivity)
        ' Pass in reference to the crossword activity

        If objParent Is Nothing Then
            Throw New ArgumentNullException("objParent")
        End If
        Dim obj As Crossword
        Dim objCell As Cell
        Dim objCrosswordCell As Cell

        ' Everything is rebuilt on each call. Tables is cleared before the Visible check, so
        ' hidden clues leave no tables and Draw and DrawPdf draw nothing.
        m_CluesAcross.Clear()
        m_CluesDown.Clear()
        m_CluesAll.Clear()
        Tables.Clear()

        ' Exit if visible setting is False. 
        ' Set to False primarily reset a page that now has lessons, crosswords, decoders and 4x4s.
        ' In this scenario we only want to change line numbers, not do clue rendering since these 
        ' will now be turned off on this page.
        Visible = objParent.Clues.Visible
        If Visible = False Then
            ' Visible to False so exit
            Exit Sub
        End If

        ' Get Format Parameters
        m_Font = objParent.Clues.TextFont                       ' Clue Text Font
        m_Color = objParent.Clues.TextColor                     ' Clue Text Color
        m_AcrossHeading = objParent.Clues.Headings.Across       ' Column Heading Across Text
        m_DownHeading = objParent.Clues.Headings.Down           ' Column Heading Down Text
        m_HeadingFont = objParent.Clues.Headings.TextFont       ' Column Headings Font
        m_HeadingColor = objParent.Clues.Headings.TextColor     ' Column Headings Text Color
        ' Every clue column on every page uses page 0's width and left edge, so the activity
        ' needs at least one page.
        m_Width = objParent.Pages(0).Width                      ' Page width used for columns
        m_Left = objParent.Pages(0).Left                        ' Column coordinates
        m_HideAcross = objParent.Clues.HideAcross               ' Hide Across Clue Text 
        m_HideDown = objParent.Clues.HideDown                   ' Hide Down Clue Text 

        ' Get Across sorted list            
        Dim X As Integer
        ' Heading cell. The empty label 0 gives it the same two-label shape as a clue cell,
        ' which FormatClues and ProcessClues index into.
        objCell = New Cell
        Dim objCellLabel As XLabel = New XLabel
        objCell.Labels.Add(objCellLabel)
        objCellLabel = New XLabel
        objCellLabel.Text = m_AcrossHeading
        objCell.Labels.Add(objCellLabel)
        m_CluesAcross.Add(objCell)
        ' For each number from 1 to Count, the first across word with that Index is taken, so
        ' clues come out in number order. Indexes outside that range, and later duplicates,
        ' are skipped. With 3 words indexed 1, 2 and 4, only 1 and 2 are listed.
        For X = 0 To objParent.MyCrosswords.Count - 1
            For Each obj In objParent.MyCrosswords
                If obj.Orientation = "across" AndAlso obj.Index = X + 1 Then
                    objCell = New Cell
                    objCellLabel = New XLabel
                    objCellLabel.DrawInRectangle = False
                    objCellLabel.Text = (X + 1) & ". "
                    objCell.Labels.Add(objCellLabel)
                    objCellLabel = New XLabel
                    objCellLabel.DrawInRectangle = True
                    ' An unset clue falls back to the word itself. In VB a Nothing string also
                    ' equals String.Empty, so it falls back too.
                    If obj.Clue = String.Empty Then
                        objCellLabel.Text = obj.Word
                    Else
                        objCellLabel.Text = obj.Clue
                    End If
                    objCell.Labels.Add(objCellLabel)
                    m_CluesAcross.Add(objCell)
                    Exit For
                End If
            Next
        Next

        ' Get Down sorted list            
        objCell = New Cell
        objCellLabel = New XLabel
        objCell.Labels.Add(objCellLabel)
        objCellLabel = New XLabel
        objCellLabel.Text = m_DownHeading
        objCell.Labels.Add(objCellLabel)
        m_CluesDown.Add(objCell)
        ' Same rules as the across list, matching Orientation "down".
        For X = 0 To objParent.MyCrosswords.Count - 1
            For Each obj In objParent.MyCrosswords
                If obj.Orientation = "down" AndAlso obj.Index = X + 1 Then
                    objCell = New Cell
                    objCellLabel = New XLabel
                    objCellLabel.DrawInRectangle = False
                    objCellLabel.Text = (X + 1) & ". "
                    objCell.Labels.Add(objCellLabel)
                    objCellLabel = New XLabel
                    objCellLabel.DrawInRectangle = True
                    If obj.Clue = String.Empty Then
                        objCellLabel.Text = obj.Word
                    Else
                        objCellLabel.Text = obj.Clue
                    End If
                    objCell.Labels.Add(objCellLabel)
                    m_CluesDown.Add(objCell)
                    Exit For
                End If
            Next
        Next

        ' m_CluesAll holds the same Cell objects as the two lists, not copies, with across
        ' first.
        For Each objCell In m_CluesAcross
            objCrosswordCell = New Cell
            objCrosswordCell = objCell
            m_CluesAll.Add(objCrosswordCell)
        Next

        For Each objCell In m_CluesDown
            objCrosswordCell = New Cell
            objCrosswordCell = objCell
            m_CluesAll.Add(objCrosswordCell)
        Next

        ' Give formatting to each clue.
        FormatClues()

        ' Arrange clues across one or more pages.
        ProcessClues(objParent)

    End Sub

    ' Formats all clues and headings
    Private Sub FormatClues()

        ' Declarations
        Dim X As Integer
        Dim objCell As Cell
        Dim o As XLabel

        ' left column
        For Each objCell In m_CluesAcross
            ' Each column is half the page width less 15, and the down column starts 15 past
            ' the midpoint, leaving a 30-unit gap. With width 600 and left 50, across spans 50
            ' to 335 and down spans 365 to 650.
            objCell.Width = CInt(m_Width / 2 - 15)      ' Width of clue minus number
            objCell.Left = m_Left                       ' Column left edge

            ' Arabic numbers
            o = objCell.Labels(0)
            o.Font = m_Font
            ' Hidden clues are drawn in white rather than dropped, so they keep the same
            ' heights and positions as visible ones.
            If m_HideAcross Then o.FontColor = Color.White Else o.FontColor = m_Color
            o.Left = objCell.Left
            o.Height = StringUtilities.GetLabelHeight(o) + 4
            ' The number label's width must be set before the clue label, which starts right
            ' after it and takes the rest of the cell. "12. " leaves a narrower clue than "1.
            ' ".
            o.Width = StringUtilities.GetStringWidth(o.Text, m_Font)

            ' clue or heading (px - 1 for heading to clue gap)
            o = objCell.Labels(1)
            ' X = 0 is the heading cell that LoadClues adds first, so the heading must stay at
            ' the front of each list.
            If X = 0 Then
                ' Heading
                o.Font = m_HeadingFont
                If m_HideAcross Then o.FontColor = Color.White Else o.FontColor = m_HeadingColor
            Else
                ' Clue
                o.Font = m_Font
                If m_HideAcross Then o.FontColor = Color.White Else o.FontColor = m_Color
            End If
            o.Left = objCell.Labels(0).Left + objCell.Labels(0).Width
            o.Width = CInt(objCell.Width - objCell.Labels(0).Width) ' Numbers gets remaining width
            o.Height = StringUtilities.GetLabelHeight(o) + 4
            ' Cell height is taken from the clue label alone.
            objCell.Height = o.Height
            X = X + 1
        Next

        ' Reset so the down heading is again X = 0.
        X = 0
        ' Right Column
        For Each objCell In m_CluesDown
            objCell.Width = CInt(m_Width / 2 - 15)       ' Width of clue minus gap between columns
            objCell.Left = CInt(m_Left + m_Width / 2 + 15)         ' Column left edge

            ' Arabic numbers
            o = objCell.Labels(0)
            o.Font = m_Font
            If m_HideDown Then o.FontColor = Color.White Else o.FontColor = m_Color
            o.Left = objCell.Left
            o.Width = StringUtilities.GetStringWidth(o.Text, m_Font)
            o.Height = StringUtilities.GetLabelHeight(o) + 4

            ' clue and heading
            o = objCell.Labels(1)
            If X = 0 Then
                ' Heading
                o.Font = m_HeadingFont
                If m_HideDown Then o.FontColor = Color.White Else o.FontColor = m_HeadingColor
            Else
                ' Clue
                o.Font = m_Font
                If m_HideDown Then o.FontColor = Color.White Else o.FontColor = m_Color
            End If
            o.Left = objCell.Labels(0).Left + objCell.Labels(0).Width
            o.Width = CInt(objCell.Width - objCell.Labels(0).Width) ' Numbers gets remaining width
            ' Down clue labels add 5 rather than the 4 used across, so a down row is one unit
            ' taller than an across row with the same text.
            o.Height = StringUtilities.GetLabelHeight(o) + 5
            objCell.Height = o.Height
            X = X + 1
        Next

    End Sub

    ' Presets the Across or Down clue
    Public Function AcquireVerticalSpace() As Boolean
        ' Determines whether the across or down gets priority and the other follows on the left or right
        ' gets the greatest beginning space. 

        Dim dblAcrossHeight As Single
        Dim dblDownHeight As Single
        Dim objCell As Cell

        ' Sums cell heights, headings included, so the result only means something after
        ' FormatClues has set them. Before LoadClues both sums are 0 and across leads.
        For Each objCell In m_CluesAcross
            dblAcrossHeight += objCell.Height
        Next
        For Each objCell In m_CluesDown
            dblDownHeight += objCell.Height
        Next
        ' A tie gives across the lead.
        If dblAcrossHeight >= dblDownHeight Then
            ' Across leads with down following
            Return True
        Else
            ' Down leads with Across populating left column
            Return False
        End If

    End Function

    ' Organize clues into tables, following tables onto new pages as needed. Also call new activity page classes. 
    Private Sub ProcessClues(ByVal objParent As Activity)

        ' Declarations
        Dim dblPageHeight As Single
        Dim intCellCount As Integer
        Dim objWorkArea As Table
        Dim blnAcrossLeads As Boolean
        Dim objCell As Cell
        Dim objCells As CellCollection
        Dim objTable As Table
        Dim objLabel As XLabel
        Dim objCurrentTable As Table
        Dim intCurrentTopX As Single
        Dim intCurrentHeightX As Single
        Dim intPageNumber As Integer
        Dim intFirstClueInColumnXTwo As Integer
        Dim dblFirstClueInColumnHeight As Single

        ' Prepare objects
        objWorkArea = objParent.Pages(0).WorkArea

        ' Find out if across leads
        blnAcrossLeads = AcquireVerticalSpace()
        If blnAcrossLeads = True Then
            ' across leads
            objCells = m_CluesAcross
        Else
            ' down leads
            objCells = m_CluesDown
        End If

        ' Initialize table
        objTable = New Table
        ' Each table spans the whole work area. The two columns come from the cell Left values
        ' set in FormatClues, so one table per page holds both lists. The first table starts
        ' below the ActivityDataTable and is shorter by its height.
        objTable.Width = objWorkArea.Width
        objTable.Height = objWorkArea.Height - objParent.ActivityDataTable.ActualHeight
        objTable.Left = objWorkArea.Left
        objTable.Top = objWorkArea.Top + objParent.ActivityDataTable.ActualHeight
        Tables.Add(objTable)

        ' Initialize for first table
        intCurrentHeightX = objTable.Height                     ' height of current table, reducing as new cell added.
        Dim intColumnCount As Integer = 0                       ' Column number for this page (0 or 1)
        ' Tables(n) is drawn as page n. Each new page adds exactly one table, so the table
        ' index and the page index in intPageNumber rise together.
        objCurrentTable = Tables(intColumnCount)
        intCurrentTopX = objCurrentTable.Top                    ' Top of shape to hold this cell

        ' This chunk adds labels to the appropriate table
        ' Loop through each activity line / vocabulary word
        For Each objCell In objCells

            'Look at the details for the first clue in column two.
            If intCellCount = 0 AndAlso objCell.Labels(1).Text <> String.Empty AndAlso objCells.Count > 1 Then
                ' This block runs only for the heading cell. If the heading and the first clue
                ' do not fit together, both move to a new page, so a heading is never left
                ' alone at a page bottom. It is skipped when the heading text is empty or the
                ' list has no clues.
                dblFirstClueInColumnHeight = objCells(1).Labels(1).Height
                If intCurrentHeightX < objCell.Height + dblFirstClueInColumnHeight Then
                    ' There is not sufficient height to add cell so fill new page

                    ' Increment page number
                    intPageNumber = intPageNumber + 1

                    ' Add new page 
                    objParent.AddNewPage()
                    objWorkArea = objParent.Pages(intPageNumber).WorkArea

                    ' Add new table                        
                    objTable = New Table
                    objTable.Width = objWorkArea.Width
                    objTable.Left = objWorkArea.Left
                    objTable.Top = objWorkArea.Top
                    objTable.Height = objWorkArea.Height
                    Tables.Add(objTable)

                    dblPageHeight = dblPageHeight + objTable.Height

                    ' Increment column number
                    intColumnCount = intColumnCount + 1
                    objCurrentTable = Tables(intColumnCount)
                    intCurrentTopX = objCurrentTable.Top
                    intCurrentHeightX = objCurrentTable.Height
                    ' Page 0 now holds none of the leading list, so the following list also
                    ' starts on table 1, keeping both headings on the same page.
                    intFirstClueInColumnXTwo = 1
                End If
            End If

            ' Fit is checked once per cell, so a cell taller than an empty page is still
            ' placed on the new page.
            If intCurrentHeightX < objCell.Height Then
                ' There is not sufficient height to add cell so fill new page

                ' Increment page number
                intPageNumber = intPageNumber + 1

                ' Add new page 
                objParent.AddNewPage()
                objWorkArea = objParent.Pages(intPageNumber).WorkArea

                ' Add new table                        
                objTable = New Table
                objTable.Width = objWorkArea.Width
                objTable.Left = objWorkArea.Left
                objTable.Top = objWorkArea.Top
                objTable.Height = objWorkArea.Height
                Tables.Add(objTable)

                dblPageHeight = dblPageHeight + objTable.Height

                ' Increment column number
                intColumnCount = intColumnCount + 1
                objCurrentTable = Tables(intColumnCount)
                intCurrentTopX = objCurrentTable.Top
                intCurrentHeightX = objCurrentTable.Height
            End If

            ' Add line to current table
            objCell.Top = intCurrentTopX
            For Each objLabel In objCell.Labels
                objLabel.Top = intCurrentTopX
            Next
            objCurrentTable.Cells.Add(objCell)

            ' Increment new line position 
            intCurrentTopX = objCell.Top + objCell.Height
            ' ActualHeight is kept up to date only for the leading list's cells, and for the
            ' tables that only the following list fills.
            objCurrentTable.ActualHeight += objCell.Height

            ' Reduce current table's available height
            intCurrentHeightX -= objCell.Height

            ' Increment line number 
            intCellCount = intCellCount + 1

        Next

        ' Establish group that has not been processed dependent upon across / down prioritization
        If blnAcrossLeads = True Then
            objCells = m_CluesDown
        Else
            objCells = m_CluesAcross
        End If

        ' Initialize current column position var
        intColumnCount = intFirstClueInColumnXTwo
        ' Initialize lines per page
        intCellCount = 0

        ' Initialize for first table of group (first or second column)
        objCurrentTable = Tables(intColumnCount)
        intCurrentTopX = objCurrentTable.Top                                ' Top of shape to hold this cell
        intCurrentHeightX = objCurrentTable.Height                          ' height of current table, reducing as new cell added.
        Dim intLeadingTableCount As Integer = Tables.Count
        ' The following list starts on table intFirstClueInColumnXTwo (0 or 1). Overflow here
        ' steps to the next table, adding a page only when the leading list created none. This
        ' heading gets no keep-with-first-clue check.
        For Each objCell In objCells

            ' Check if there is sufficient space to hold the cell
            If intCurrentHeightX < objCell.Height Then
                ' There is not sufficient height to add cell so fill new page

                If intColumnCount + 1 >= Tables.Count Then
                    ' Increment page number
                    intPageNumber = intPageNumber + 1

                    ' Add new page 
                    objParent.AddNewPage()
                    objWorkArea = objParent.Pages(intPageNumber).WorkArea

                    ' Add new table                        
                    objTable = New Table
                    objTable.Width = objWorkArea.Width
                    objTable.Left = objWorkArea.Left
                    objTable.Top = objWorkArea.Top
                    objTable.Height = objWorkArea.Height
                    Tables.Add(objTable)
                End If

                ' Increment column number
                intColumnCount = intColumnCount + 1
                objCurrentTable = Tables(intColumnCount)
                intCurrentTopX = objCurrentTable.Top
                intCurrentHeightX = objCurrentTable.Height

            End If

            ' Add line to current table
            objCell.Top = intCurrentTopX
            For Each objLabel In objCell.Labels
                objLabel.Top = intCurrentTopX
            Next
            objCurrentTable.Cells.Add(objCell)

            ' Increment new line position 
            intCurrentTopX = objCell.Top + objCell.Height
            If intColumnCount >= intLeadingTableCount Then objCurrentTable.ActualHeight += objCell.Height

            ' Reduce current table's available height
            intCurrentHeightX -= objCell.Height

            ' Increment line number 
            intCellCount = intCellCount + 1

        Next

    End Sub

    ' Draws clues
    Public Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, _
    ByVal topOffset As Integer, ByVal zoom As Single, ByVal stringFormat As StringFormat)

        ' Abort if not visible
        If Visible = False Then
            ' Don't draw
            Exit Sub
        End If

        ' Pages beyond the last clue table draw no clues.
        If pageNumber < Tables.Count Then
            Tables(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        End If
    End Sub

    ' Renders clues to PDF
    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics)
        ' Abort if not visible
        If Visible = False Then
            ' Don't draw
            Exit Sub
        End If
        ' Same page-to-table rule as Draw.
        If pageNumber < Tables.Count Then
            Tables(pageNumber).DrawPdf(graphics, False)
        End If
    End Sub

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                ' m_CluesAll holds the same Cell objects as the across and down lists, so
                ' those cells are reached through two collections here.
                If m_CluesAcross IsNot Nothing Then
                    m_CluesAcross.Dispose()
                End If
                If m_CluesDown IsNot Nothing Then
                    m_CluesDown.Dispose()
                End If
                If m_CluesAll IsNot Nothing Then
                    m_CluesAll.Dispose()
                End If
                If _tables IsNot Nothing Then
                    _tables.Dispose()
                End If
                If m_Font IsNot Nothing Then
                    m_Font.Dispose()
                End If
                If m_HeadingFont IsNot Nothing Then
                    m_HeadingFont.Dispose()
                End If

            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
