Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics


'''******************************************************************************
''' <summary>This object stores the contents of a single table in the vocabulary
''' worksheet. It is worth noting that the contents of each cell is not just a 
''' single string. Instead, each cell can have a title, and answer, a clue, a 
''' word number and a fill in area where an enumerator can write text into the 
''' the cell.</summary>
''' 
''' <remarks>The elements within this cell were designed with the assumption
''' that each could conceivably be formatted individually from a text format 
''' standpoint. For example, it may be desirable in one worksheet for the word
''' numbers to be drawn with subscripts, whereas another worksheet may need
''' superscript word numbers. There was a system built out with the idea that
''' each cell could have those options, but it was abandoned when we decided to
''' go with the auto expressionist method of defining letter positions.</remarks>
'''******************************************************************************
Public Class Table

    Implements IDisposable

#Region " Member Variables "

    Private _objCells As New CellCollection
    Private _objRows As New RowCollection
    Private _objColumns As New ColumnCollection
    Private _objCapsules As New CapsuleCollection
    Private _borders As New Borders
    Private _lines As New XLineCollection

    Private _actualHeight As Single

#End Region

#Region " Properties "

    ''''<summary>This collection holds all the cells for a worksheet.</summary>
    Public ReadOnly Property Cells() As CellCollection
        Get
            Return _objCells
        End Get
    End Property

    ''''<summary>This collection holds all the rows for a worksheet.</summary>
    Public ReadOnly Property Rows() As RowCollection
        Get
            Return _objRows
        End Get
    End Property

    ''''<summary>This collection holds all the columns for a worksheet.</summary>
    Public ReadOnly Property Columns() As ColumnCollection
        Get
            Return _objColumns
        End Get
    End Property

    ''''<summary>This collection holds the Capsule objects for which all the
    ''''tables on the worksheet are based upon. Each table will have enough
    ''''cells to accomadate all of the letter positions in all of the table's
    ''''capsules.</summary>
    Public ReadOnly Property Capsules() As CapsuleCollection
        Get
            Return _objCapsules
        End Get
    End Property

    ''''<summary>This object contains all the sides of borders which are drawn
    ''''around the entire crossword puzzle table.</summary>
    Public ReadOnly Property Borders() As Borders
        Get
            Return _borders
        End Get
    End Property

    ''''<summary>This collection holds all of lines of the table.</summary>
    Public ReadOnly Property Lines() As XLineCollection
        Get
            Return _lines
        End Get
    End Property

    ''''<summary>This represents the actual height of the table as drawn 
    ''''on the page. When the crossword-puzzle makes the change from 
    ''''cell-mode to text-mode, the height of the table will change; 
    ''''however, the Height property will not change.</summary>
    Public Property ActualHeight() As Single
        Get
            ' Draw and DrawPdf size the background and borders from Height, never from this
            ' value.
            Return _actualHeight
        End Get
        Set(ByVal Value As Single)
            _actualHeight = Value
        End Set
    End Property

    ''''<summary>Thie is the width of the table when it is in cell mode.</summary>
    Public Property Width() As Single

    ''''<summary>This is the height of the table when it is in cell mode.</summary>
    Public Property Height() As Single

    ''''<summary>This is the horizontal position of the table on the page when it
    ''''is first placed - in cell mode.</summary>
    Public Property Left() As Single

    ''''<summary>This is the vertical position of the table on the page when it
    ''''is first placed - in cell mode.</summary>
    Public Property Top() As Single

    ''''<summary>When the table is drawn, this value will determine, whether or not 
    ''''the background is filled in with color in the BackgroundColor property.</summary>
    Public Property PaintBackground() As Boolean

    ''''<summary>This represents the color drawn on the background on the Table, when 
    ''''the PaintBackground property is '<c>True</c>'.</summary>
    Public Property BackgroundColor() As System.Drawing.Color = System.Drawing.Color.White

#End Region

#Region " Construction / Destruction "

    ''''<summary>This constructor only creates an instance of this object.</summary>
    Public Sub New()
    End Sub

    ''''<summary>This constructor creates an instance of this object, which is the
    ''''size of the parameters.</summary>
    ''''<param name="top">This is the vertical position of the table on the page
    '''' when it is first placed - in cell mode.</param>
    ''''<param name="left">This is the horizontal position of the table on the page
    ''''when it is first placed - in cell mode.</param>
    ''''<param name="height">This is the height of the table when it is in cell mode
    ''''.</param>
    ''''<param name="width">Thie is the width of the table when it is in cell mode.</param>
    Public Sub New(ByVal top As Single, ByVal left As Single, ByVal height As Single, ByVal width As Single)
        ' The arguments come in the order top, left, height, width, not the x, y, width,
        ' height order of RectangleF.
        _Top = top
        _Left = left
        _Height = height
        _Width = width

    End Sub

#End Region

#Region " Public Methods "

    ''''<summary>This method handles the drawing of the objects in the collection 
    ''''when the table is printed or previewed, using the GDI+ framework.</summary>
    ''''<param name="graphics">Thie object tells this method what device it should 
    ''''use when drawing the contents to the screen or printer.</param>
    ''''<param name="leftOffset">When the print method on the worksheet is called,
    ''''this value tells the drawing method, how to center the page on the paper.
    ''''If a print preview is being shown, this value helps to center the margins 
    ''''within the respective control.</param>
    ''''<param name="topOffset">When the print method on the worksheet is called,
    ''''this value tells the drawing method, how high up on the paper to print the 
    ''''page. If a print preview is being shown, this value helps to center the 
    ''''margins within the respective control.</param>
    ''''<param name="zoom">This value is used when drawing the page to the screen.
    ''''When the user can resize the page using the zoom drop down box, this value
    ''''helps the method know by what percent to resize the contents of this page.
    ''''</param>
    ''''<param name="drawKey">This value determines if the Capsule information 
    ''''should be drawn to the screen or printer. If this value is set to 
    '''''<c>False</c>', then only those tables with a NullableBool value of 
    '''''<c>True</c>', will draw the Capsules. This value is dependent upon the
    ''''ShowKey property for the settings object.</param>
    ''''<param name="stringFormat">This object determines how the text will be
    ''''drawn.</param>
    ''''<remarks>This method will iterate through all objects in each of the 
    ''''collections within the object and call their respective Draw methods. Empty
    ''''cells will actually be drawn here.</remarks>
    Public Overridable Sub Draw( _
                                ByVal graphics As System.Drawing.Graphics, _
                                ByVal leftOffset As Integer, _
                                ByVal topOffset As Integer, _
                                ByVal zoom As Single, _
                                ByVal drawKey As Boolean, _
                                ByVal stringFormat As StringFormat)

        Dim left As Single
        Dim top As Single
        Dim Width As Single
        Dim height As Single

        ' Stored positions are scaled first and the offset is subtracted afterwards, so
        ' offsets are in device units. For example, Left 100 at zoom 1.5 with leftOffset 20
        ' gives 130.
        left = Me.Left * zoom - leftOffset
        top = Me.Top * zoom - topOffset
        Width = Me.Width * zoom
        height = Me.Height * zoom

        ' A White BackgroundColor is never filled, even when PaintBackground is True. White is
        ' also the default.
        If (Me.PaintBackground = True) AndAlso _
            (Me.BackgroundColor <> System.Drawing.Color.White) Then
            ' The fill reaches one device unit past each edge after zooming. For example, a
            ' 200 by 100 table at zoom 1 fills 202 by 102, starting at (left - 1, top - 1).
            Dim backgroundRect As New RectangleF(left - 1, top - 1, _
                                                    Width + 2, height + 2)
            Using backgroundBrush As New System.Drawing.SolidBrush(Me.BackgroundColor)

                ' The fill comes first so that capsules, columns, rows, cells, lines and borders
                ' all paint over it.
                graphics.FillRectangle(backgroundBrush, backgroundRect)
            End Using

        End If

        ' On screen, capsules are drawn before columns, rows and cells, so those later items
        ' paint over them. With drawKey False, capsules are skipped here, while the other
        ' items still receive drawKey and decide for themselves.
        If drawKey Then
            Dim objCapsule As Capsule
            For Each objCapsule In Capsules
                objCapsule.Draw(graphics, leftOffset, topOffset, zoom)
            Next
        End If

        Dim objColumn As Column
        For Each objColumn In Columns
            objColumn.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim objRow As Row
        For Each objRow In Rows
            objRow.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim objcell As Cell
        For Each objcell In Cells
            objcell.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

        Next

        Dim line As XLine
        For Each line In Lines
            line.Draw(graphics, leftOffset, topOffset, zoom, drawKey)
        Next

        ' Borders get the rectangle already zoomed and offset. The other items receive the raw
        ' offsets and zoom and scale themselves.
        Me.Borders.Draw(graphics, zoom, left, top, Width, height)

    End Sub

    ''''<summary>This method will iterate through all objects in each of the 
    ''''collections within the object and call their respective Draw methods. Empty
    ''''cells will actually be drawn here.</summary>
    ''''<param name="graphics">This object will determine where to draw the text and
    '''' images.</param>
    ''''<param name="drawKey">This value determines if the Capsule information 
    ''''should be drawn to the screen or printer. If this value is set to 
    '''''<c>False</c>', then only those tables with a NullableBool value of 
    '''''<c>True</c>', will draw the Capsules. This value is dependent upon the
    ''''ShowKey property for the settings object.</param>
    ''''<remarks>This method will iterate through all objects in each of the 
    ''''collections within the object and call their respective Draw methods. Empty
    ''''cells will actually be drawn here.</remarks>
    Public Overridable Sub DrawPdf( _
                                ByVal graphics As PDFGraphics, _
                                ByVal drawKey As Boolean)

        Dim backgroundColor As RGBColor = Nothing
        If (Me.PaintBackground = True) AndAlso _
            (Me.BackgroundColor <> System.Drawing.Color.White) Then
            ' RGBColor takes only red, green and blue, so any alpha in BackgroundColor is
            ' dropped in the PDF.
            backgroundColor = New RGBColor(Me.BackgroundColor.R, Me.BackgroundColor.G, Me.BackgroundColor.B)

            ' The PDF fill is shifted one unit right and down before conversion and keeps the
            ' plain Width and Height. The screen fill instead grows by one unit on each side.
            ' No zoom or offset applies to PDF output.
            graphics.DrawRectangle( _
                    Utilities.ToPoints(Me.Left + 1), Utilities.ToPoints(Me.Top + 1), _
                        Utilities.ToPoints(Me.Width), Utilities.ToPoints(Me.Height), _
                        0, LineStyle.Solid, backgroundColor, backgroundColor, _
                        GraphicsMode.Fill)

        End If

        Dim column As Column
        For Each column In Columns
            column.DrawPdf(graphics, drawKey)
        Next

        Dim row As Row
        For Each row In Rows
            row.DrawPdf(graphics, drawKey)
        Next

        ' In the PDF, capsules are drawn after columns and rows rather than before them as in
        ' Draw. Only cells, lines and borders paint over them here.
        If drawKey Then
            Dim capsule As Capsule
            For Each capsule In Capsules
                capsule.DrawPdf(graphics)
            Next
        End If

        Dim cell As Cell
        For Each cell In Cells
            cell.DrawPdf(graphics, drawKey)
        Next

        Dim line As XLine
        For Each line In Lines
            line.DrawPdf(graphics, drawKey)
        Next

        ' Borders receive the stored, unscaled position and size. Any conversion is left to
        ' Borders.DrawPdf.
        Me.Borders.DrawPdf(graphics, Me.Left, Me.Top, Me.Width, Me.Height)

    End Sub

    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence.</remarks>
    Public Overridable Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
        ' With a Nothing writer, nothing is written and Nothing is returned.
        If Not writer Is Nothing Then
            ' The element name depends on the caller's prefix. ReadProperties must be given
            ' the same prefix to find it.
            writer.WriteStartElement(prefix & ".Table", "Schoolhouse Technologies")

            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            ' Each sub-collection is written with the prefix "Table", giving element names
            ' such as "Table.LineCollection" for the lines. ReadProperties passes the same
            ' prefix.
            writer = Columns.WriteProperties(writer, "Table")
            writer = Rows.WriteProperties(writer, "Table")
            writer = Cells.WriteProperties(writer, "Table")
            writer = Capsules.WriteProperties(writer, "Table")
            writer = Lines.WriteProperties(writer, "Table")

            writer.WriteEndElement()

        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This function will deserialize the object and its subordinate 
    ''''objects from the xml stream in the passed in XPathNavigator object.</remarks>
    Public Overridable Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The search includes the navigator's own node. TableCollection passes each child
            ' of its Tables element, which was written as prefix & ".Table", so that element
            ' itself is the match.
            objObjectIterator = navigator.SelectDescendants(prefix & ".Table", "Schoolhouse Technologies", True)

            ' Only the first match is read. A matching element is expected at or below the
            ' navigator.
            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")
            ' The sub-collections are read in the order they were written, each with the
            ' prefix "Table" used by WriteProperties.
            Columns.ReadProperties(objNavigator, "Table")
            Rows.ReadProperties(objNavigator, "Table")
            Cells.ReadProperties(objNavigator, "Table")
            Capsules.ReadProperties(objNavigator, "Table")
            Lines.ReadProperties(objNavigator, "Table")


        End If
    End Sub

#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Child collections are released only on an explicit Dispose. With disposing False,
        ' nothing is released.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _objColumns Is Nothing Then
                    _objColumns.Dispose()
                End If
                If Not _objRows Is Nothing Then
                    _objRows.Dispose()
                End If
                If Not _objCells Is Nothing Then
                    _objCells.Dispose()
                End If
                If Not _objCapsules Is Nothing Then
                    _objCapsules.Dispose()
                End If
                If Not _lines Is Nothing Then
                    _lines.Dispose()
                End If
                If Not _borders Is Nothing Then
                    _borders.Dispose()
                End If
            End If

        End If

        ' This is set even when disposing is False, so a later call with True no longer
        ' releases anything. Any repeat call does nothing.
        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

'''******************************************************************************
''' <summary>This object is a collection of the Table objects. Each Table 
''' object contains all the cells, rows, and columns of a table drawn on the 
''' page of the worksheet.</summary>
''' 
''' <remarks>In the vocabulary worksheet, each cell will have three text items.
''' The first will be the description of the cell and may possibly be where the
''' word number is stored as well. This string should be placed in the cell's 
''' TopLeft string. The second string will be the vocabulary word and will be
''' stored in the cell's Middle element. The clue will be stored in it's own 
''' text box within the cell. Since each cell can have as many as 4 lines of 
''' text, we will have action items that modify the height of each cell via tge 
''' cell's OnPaint event.</remarks>
'''******************************************************************************
Public Class TableCollection
    Inherits Collection(Of Table)
    Implements System.IDisposable


#Region " Public Methods "


    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This Function will loop through Each Of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored For persistence.</remarks>

    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then
            writer.WriteStartElement(prefix & ".TableCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' This wrapper holds only the table elements, and ReadProperties turns each of its
            ' element children into a Table.
            writer.WriteStartElement("Tables", "Schoolhouse Technologies")
            Dim objTable As Table

            For Each objTable In Me
                ' Each table is written with the prefix "Tables", so its element is named
                ' "Tables.Table". ReadProperties passes the same prefix back.
                objTable.WriteProperties(writer, "Tables")
            Next
            writer.WriteEndElement()

            writer.WriteEndElement()
        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This function will deserialize the object and its subordinate 
    ''''objects from the xml Stream in the passed in XPathNavigator object.</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' Unlike Table.ReadProperties, the navigator's own node is excluded here. The
            ' caller must pass a node above the TableCollection element, not the element
            ' itself.
            objObjectIterator = navigator.SelectDescendants(prefix & ".TableCollection", "Schoolhouse Technologies", False)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")

            Dim objScheduleIterator As XPathNodeIterator
            ' This must match the wrapper name written by WriteProperties, or files written by
            ' one side cannot be loaded by the other.
            objScheduleIterator = objNavigator.SelectChildren("Tables", "Schoolhouse Technologies")
            objScheduleIterator.MoveNext()

            Dim objNewIterator As XPathNodeIterator
            ' Every element child becomes a Table, whatever its name. Only table elements may
            ' be written inside this wrapper.
            objNewIterator = objScheduleIterator.Current.SelectChildren(XPathNodeType.Element)
            Do While objNewIterator.MoveNext
                Dim objNavigator2 As XPathNavigator = objNewIterator.Current
                Dim objTable As New Table
                ' The prefix "Tables" matches the one passed when writing. This gives the
                ' element name "Tables.Table" that Table.ReadProperties searches for.
                objTable.ReadProperties(objNavigator2, "Tables")

                ' Loaded tables are appended. Anything already in the collection stays, so
                ' reading into a non-empty collection keeps both sets.
                Me.Add(objTable)
            Loop
        End If

    End Sub

#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                Dim objTable As Table
                ' Nothing entries, which Collection(Of T) accepts, are skipped rather than
                ' disposed.
                For Each objTable In Me
                    If Not objTable Is Nothing Then
                        objTable.Dispose()
                    End If
                Next

                ' Clearing after disposal keeps the disposed tables from being reached through
                ' the collection.
                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class


'''******************************************************************************
''' <summary>This object stores the data for the description, the answer, the 
''' clue and the cell number for each cell within the vocabulary crossword in 
''' crossword-puzzle mode. for multi-column crossword puzzles, these items are
''' all stored on a separate vocabulary worksheet without the description 
''' element.</summary>
'''******************************************************************************

Public Class WordItem

#Region " Member Variables "
    ''''<summary>This member variable holds the value for the answer word in the
    ''''crossword puzzle, before it has been modified to fit into the puzzle. It
    ''''does not have any spaces in it.</summary>
    Private _word As String = String.Empty

    ''''<summary>This member variable holds the value for the answer word in the
    ''''crossword puzzle, after it has been modified to fit into the puzzle. It
    ''''will have one or more spaces to indicate word breaks.</summary>
    Private _modifiedWord As String = String.Empty

    ''''<summary>This member variable holds the level of the words within this 
    ''''structure.</summary>
    Private _level As String = String.Empty

    ''''<summary>This member variable holds the classification of the words, ie
    ''''Latin (literal), Greek (literal), Latin (figurative), etc.</summary>
    Private _classification As String = String.Empty

    ''''<summary>This member variable holds the clue for the word in the crossword
    ''''puzzle.</summary>
    Private _clue As String = String.Empty

    ''''<summary>This member variable determines whether or not the word has already 
    ''''been used in the puzzle.</summary>
    Private _selected As Boolean
    Private _active As Boolean
    Private _placed As Boolean
    Private _wordNumber As Integer
#End Region

#Region " Properties "

    <Browsable(True)> _
    Public Property Word() As String
        Get
            Return _word
        End Get
        Set(ByVal Value As String)
            _word = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property ModifiedWord() As String
        Get
            Return _modifiedWord
        End Get
        Set(ByVal Value As String)
            _modifiedWord = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Level() As String
        Get
            Return _level
        End Get
        Set(ByVal Value As String)
            _level = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Classification() As String
        Get
            Return _classification
        End Get
        Set(ByVal Value As String)
            _classification = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Clue() As String
        Get
            Return _clue
        End Get
        Set(ByVal Value As String)
            _clue = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Selected() As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal Value As Boolean)
            _selected = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal Value As Boolean)
            _active = Value
        End Set
    End Property
    <Browsable(True)> _
    Public Property Placed() As Boolean
        Get
            Return _placed
        End Get
        Set(ByVal Value As Boolean)
            _placed = Value
        End Set
    End Property
    <Browsable(True)> _
    Public Property WordNumber() As Integer
        Get
            Return _wordNumber
        End Get
        Set(ByVal Value As Integer)
            _wordNumber = Value
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence.</remarks>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then

            ' The element is always named "Word", with no prefix. ReadProperties looks for
            ' this exact name at or below the node it is given.
            writer.WriteStartElement("Word", "Schoolhouse Technologies")

            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            writer.WriteEndElement()

        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This method will deserialize the object and its subordinate 
    ''''objects from the xml stream in the passed in XPathNavigator object.
    ''''</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The search includes the navigator's own node, so the Word element passed by
            ' WordlistCollection is read directly.
            objObjectIterator = navigator.SelectDescendants("Word", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")

        End If
    End Sub
#End Region

End Class
#Region " WordlistCollection "

''''<summary>This class will hold all of the WordItem objects for the current
''''wordlist as a collection. If settings for the workbook are stored on disk,
''''These items will be stored with it.</summary>

Public Class WordlistCollection
    Inherits Collection(Of WordItem)
    Implements IDisposable

#Region " Member Variables "

    ''''<summary>This member variable references the current file from which these
    ''''data were read.</summary>
    Private _filePath As String = String.Empty

#End Region

#Region " Properties "
    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal Value As String)
            _filePath = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence.</remarks>
    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
        If Not writer Is Nothing Then
            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".WordlistCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' ReadProperties turns every element child of this wrapper into a WordItem.
            writer.WriteStartElement("Words", "Schoolhouse Technologies")

            Dim index As Integer
            Dim listItem As WordItem

            For Each listItem In Me
                listItem.WriteProperties(writer)
                index += 1
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This method will read the data from the xml file which contains 
    ''''the items in this collection. If in WorkbookStorage mode, this data will 
    ''''come from the Settings.xml file. Otherwise the data will come from the 
    ''''individual wordlist file.</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The navigator's own node is excluded, so the WordlistCollection element must lie
            ' below the navigator.
            objObjectIterator = navigator.SelectDescendants(prefix & ".WordlistCollection", "Schoolhouse Technologies", False)


            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")

            Dim objCollectionIterator As XPathNodeIterator
            objCollectionIterator = objNavigator.SelectChildren("Words", "Schoolhouse Technologies")

            objCollectionIterator.MoveNext()

            Dim objNewIterator As XPathNodeIterator
            objNewIterator = objCollectionIterator.Current.SelectChildren(XPathNodeType.Element)
            ' Every element child of Words becomes a WordItem, whatever its name. Each is
            ' appended after any items already present.
            Do While objNewIterator.MoveNext
                Dim objNavigator2 As XPathNavigator = objNewIterator.Current

                Dim objWord As New WordItem
                objWord.ReadProperties(objNavigator2)
                Me.Add(objWord)
            Loop
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                ' WordItem is not disposable, so clearing the list is all that is released.
                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

#End Region

''' <summary>
''' Holds the elements of one sentence. Disposing it disposes each element, then empties the
''' list.
''' </summary>
Public Class SentenceElementCollection
    Inherits Collection(Of SentenceElement)
    Implements System.IDisposable


#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                Dim objSentenceElement As SentenceElement
                For Each objSentenceElement In Me
                    ' Nothing entries are skipped rather than disposed.
                    If Not objSentenceElement Is Nothing Then
                        objSentenceElement.Dispose()
                    End If
                Next

                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class


#Region " SentenceElement Class "

''' <summary>
''' One piece of a sentence. Text is what is drawn, and Characters holds the same text one
''' character per entry only when it was set through Change.
''' </summary>
Public Class SentenceElement
    Implements IDisposable


#Region " Member Variables "

    ''''<summary>This is a collection of characters that will be turned into 
    ''''a string located in the Text property, that when read from left to right
    ''''will be the element. In the case of a phrase, this property contains 
    ''''more than one character. In the case of an instance of a capsule or 
    ''''a word to be inserted to fill out the sentence, it could be only 
    ''''one character. The character could be an empty space, in which case it should 
    ''''be represented as a nul character.</summary>
    Private _characters As New ElementCharacterCollection

    Private _elementType As SentenceElementEnumeration

    ''''<summary>This is the string that is drawn on the sentence. If the entire
    ''''Text string is a single element, then this value is where the text is 
    ''''pulled from. However, if this element is made up of a string of characters
    ''''that are expandable, this string is generated from them.</summary>
    Private _text As String = String.Empty

#End Region

#Region " Properties "

    Public ReadOnly Property Characters() As ElementCharacterCollection
        Get
            Return _characters
        End Get
    End Property

    Public Property ElementType() As SentenceElementEnumeration
        Get
            Return _elementType
        End Get
        Set(ByVal Value As SentenceElementEnumeration)
            _elementType = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting Text directly does not touch Characters. Change keeps the two in step.
    ''' </summary>
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' This replaces both Text and Characters so the two stay in step, with one
    ''' ElementCharacter per UTF-16 character. For example, "cat" gives three entries, "c", "a"
    ''' and "t". An empty string leaves Characters empty.
    ''' </summary>
    Public Sub Change(ByVal text As String)
        Me.Text = text
        Me.Characters.Clear()

        Dim index As Integer
        Dim character As ElementCharacter

        ' A Nothing argument is stored in Text and Characters is cleared before text.Length
        ' throws, so the element is left changed.
        For index = 0 To text.Length - 1
            character = New ElementCharacter
            ' Substring works on UTF-16 code units, so a character outside the Basic
            ' Multilingual Plane becomes two entries.
            character.Character = text.Substring(index, 1)
            Me.Characters.Add(character)
        Next


    End Sub
#End Region

#Region " Private Methods "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                ' The character list is released with the element. Text is kept.
                If Not _characters Is Nothing Then
                    _characters.Dispose()
                End If

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class

''' <summary>
''' Holds one character of a SentenceElement as a string. Change always stores a string of
''' length 1.
''' </summary>
Public Class ElementCharacter

    ''''<summary>The value of this string will be the actual character, or 
    ''''nul character when viewing the sentences based upon the elements 
    ''''contained here.</summary>
    Private _character As String

    Public Property Character() As String
        Get
            Return _character
        End Get
        Set(ByVal Value As String)
            _character = Value
        End Set
    End Property


End Class

''' <summary>
''' Holds the characters of one SentenceElement. The items are not disposable, so disposing only
''' empties the list.
''' </summary>
Public Class ElementCharacterCollection
    Inherits Collection(Of ElementCharacter)
    Implements System.IDisposable

#Region " Constructors "


    ''''<summary>This is the default constructor which creates this collection with
    ''''no characters in it.</summary>
    Public Sub New()

    End Sub
#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                ' ElementCharacter is not disposable, so clearing is all this does.
                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class

#End Region

''''<summary>This class is used to store a collection of XLine objects. 
''''Each can be a page break, or a line which is drawn on the page by the 
''''user.</summary>
<Serializable()> _
Public Class XLineCollection
    Inherits System.Collections.ObjectModel.Collection(Of XLine)
    Implements IDisposable


#Region " Public Methods "

    ''''<summary>This method will add the item and the key to the collection.</summary>
    ''''<param name="item">This is the XLine object that is to be added
    ''''to the collection.</param>
    ''''<param name="key">This key identifies the line. Common keys are for
    ''''keyline and a sentence line.</param>
    Public Overloads Sub Add(ByVal item As XLine, ByVal key As String)
        ' The check comes first, so a Nothing item is never added.
        If item Is Nothing Then
            Throw New ArgumentNullException("item")

        Else
            MyBase.Add(item)
            ' The key is stored only on the line itself. Changing a line's Key later changes
            ' which line Item(key) finds.
            item.Key = key
        End If

    End Sub

    ''' <summary>
    ''' Returns the first line in collection order whose Key equals the argument, or Nothing
    ''' when none does. Keys are not checked for uniqueness, so a later line with the same key
    ''' is never returned here. An Integer argument selects the base positional indexer instead.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As XLine
        Get
            Dim objLine As XLine
            For Each objLine In Me
                ' Visual Basic string equality treats Nothing and an empty string as equal. A
                ' Nothing key therefore matches the first line that still has the default
                ' empty key.
                If objLine.Key = key Then
                    Return objLine
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence. This 
    ''''method will serialize the whole object including all properties.
    ''''</remarks>
    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then

            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".LineCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' Only Line elements are written inside this wrapper, and ReadProperties turns
            ' every element child of it into an XLine.
            writer.WriteStartElement("Lines", "Schoolhouse Technologies")

            Dim objLine As XLine
            Dim intIndex As Integer

            For Each objLine In Me

                objLine.WriteProperties(writer)

                intIndex += 1

            Next

            writer.WriteEndElement()

            writer.WriteEndElement()

        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This method will deserialize the object and its subordinate 
    ''''objects from the xml Stream in the passed in XPathNavigator object.
    ''''</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The navigator's own node is excluded, so the LineCollection element must lie
            ' below the navigator.
            objObjectIterator = navigator.SelectDescendants(prefix & ".LineCollection", "Schoolhouse Technologies", False)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")

            Dim objLinesIterator As XPathNodeIterator
            objLinesIterator = objNavigator.SelectChildren("Lines", "Schoolhouse Technologies")
            objLinesIterator.MoveNext()

            Dim objNewIterator As XPathNodeIterator
            objNewIterator = objLinesIterator.Current.SelectChildren(XPathNodeType.Element)
            Do While objNewIterator.MoveNext
                Dim objNavigator2 As XPathNavigator = objNewIterator.Current

                ' Loaded lines are appended after any already in the collection.
                Dim objXLine As New XLine
                objXLine.ReadProperties(objNavigator2)

                ' The single-argument Add is used, so no key is assigned here. The line keeps
                ' whatever Key its own ReadProperties restored, or the empty default.
                Me.Add(objXLine)

            Loop
        End If

    End Sub


#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                Dim objLine As XLine
                For Each objLine In Me
                    ' Nothing entries are skipped rather than disposed.
                    If Not objLine Is Nothing Then
                        objLine.Dispose()
                    End If
                Next

                ' Clearing after disposal keeps the disposed lines from being reached through
                ' the collection.
                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "



    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class


'===============================================================================
' XLine Class
'===============================================================================
''''<summary>This class is used to add lines to the table objects. These
''''lines can be page breaks, or in the crossword puzzle, they can be the metric
''''length lines used in the sentence worksheet.</summary>
<Serializable()> _
Public Class XLine

    Implements IDisposable

#Region " Class Member Declarations "
    Private _index As Integer
    Private _key As String = String.Empty
    ''' <summary>
    ''' Before Draw or DrawPdf draws a line, Visible must be True, and KeyLine must be False or
    ''' the key must be shown.
    ''' </summary>
    Private _visible As Boolean = True
    Private _keyLine As Boolean
    ''''<summary>This is the starting point in X coordinates. This will be 
    ''''a metric measurement from the left side of the table representing a
    ''''single letter position. There are 3780 units to every inch.</summary>
    Private _x1 As Single
    ''''<summary>This is the ending point in X coordinates. This will be 
    ''''a metric measurement from the left side of the table representing a
    ''''single letter position. There are 3780 units to every inch.</summary>
    Private _x2 As Single
    ''''<summary>This is the starting point in Y coordinates. This will be 
    ''''a metric measurement from the top of the table representing a
    ''''single letter position. There are 3780 units to every inch.</summary>
    Private _y1 As Single
    ''''<summary>This is the ending point in Y coordinates. This will be 
    ''''a metric measurement from the top of the table representing a
    ''''single letter position. There are 3780 units to every inch.</summary>
    Private _y2 As Single
    Private _color As System.Drawing.Color = System.Drawing.Color.DimGray
    ''' <summary>
    ''' Draw multiplies this by zoom, so on screen it is in the same unscaled units as the
    ''' coordinates.
    ''' </summary>
    Private _lineWidth As Single = 1.0F
    Private _style As LineStyleEnumeration = LineStyleEnumeration.Solid

#End Region

#Region " Properties "
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property
    ''''<summary>This value is a unique string that provides an identifier to 
    ''''locate this line in the collection. Common keys are for keyline and
    ''''a "sentenceLine".</summary>
    Public Property Key() As String
        Get
            Return _key
        End Get
        Set(ByVal Value As String)
            _key = Value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property
    Public Property KeyLine() As Boolean
        Get
            Return _keyLine
        End Get
        Set(ByVal Value As Boolean)
            _keyLine = Value
        End Set
    End Property
    Public Property X1() As Single
        Get
            Return _x1
        End Get
        Set(ByVal Value As Single)
            _x1 = Value
        End Set
    End Property
    Public Property X2() As Single
        Get
            Return _x2
        End Get
        Set(ByVal Value As Single)
            _x2 = Value
        End Set
    End Property
    Public Property Y1() As Single
        Get
            Return _y1
        End Get
        Set(ByVal Value As Single)
            _y1 = Value
        End Set
    End Property
    Public Property Y2() As Single
        Get
            Return _y2
        End Get
        Set(ByVal Value As Single)
            _y2 = Value
        End Set
    End Property
    Public Property Color() As System.Drawing.Color
        Get
            Return _color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _color = Value
        End Set
    End Property

    Public Property LineWidth() As Single
        Get
            Return _lineWidth
        End Get
        Set(ByVal Value As Single)
            _lineWidth = Value
        End Set
    End Property
    Public Property Style() As LineStyleEnumeration
        Get
            Return _style
        End Get
        Set(ByVal Value As LineStyleEnumeration)
            _style = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''''<summary>The simple constructor for the XLine class.</summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Draws the line on screen or printer, scaled by zoom and shifted by the offsets.
    ''' </summary>
    Public Sub Draw(ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, _
    ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean)

        ' The check runs before the key-line and visibility tests, so a Nothing graphics
        ' throws even for a line that would not be drawn.
        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If

        ' A key line is drawn only when the answer key is shown. The Visible test then applies
        ' as well.
        If ((Me.KeyLine = True) And (drawKey = False)) Then Exit Sub

        If Me.Visible = True Then

            Dim zoomedLineWidth As Single
            Dim zoomedX1 As Single
            Dim zoomedX2 As Single
            Dim zoomedY1 As Single
            Dim zoomedY2 As Single

            ' Width and end points scale with zoom, and offsets are subtracted after scaling.
            ' For example, X1 of 3780 at zoom 0.5 with leftOffset 10 gives 1880, and a
            ' LineWidth of 1 becomes 0.5.
            zoomedLineWidth = Me.LineWidth * zoom
            zoomedX1 = Me.X1 * zoom - leftOffset
            zoomedX2 = Me.X2 * zoom - leftOffset
            zoomedY1 = Me.Y1 * zoom - topOffset
            zoomedY2 = Me.Y2 * zoom - topOffset

            ' A new pen is made for each call, and Using releases it even if DrawLine throws.
            Using objPen As New System.Drawing.Pen(Me.Color, zoomedLineWidth)
                objPen.DashStyle = Utilities.LineStyleToDashStyle(Me.Style)
                graphics.DrawLine(objPen, zoomedX1, zoomedY1, zoomedX2, zoomedY2)
            End Using
        End If

    End Sub


    ''' <summary>
    ''' Same key-line and visibility rules as Draw, but without zoom or offsets. graphics is
    ''' used only when the line is actually drawn.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        If ((Me.KeyLine = True) And (drawKey = False)) Then Exit Sub

        If Me.Visible = True Then
            Dim pdfLineStyle As LineStyle
            pdfLineStyle = Utilities.GetPdfLineStyle(Me.Style)

            ' Alpha in Color is dropped because RGBColor takes only red, green and blue.
            Dim lineColor As New RGBColor(Me.Color.R, Me.Color.G, Me.Color.B)

            ' The end points pass through ToPoints, but LineWidth goes to the PDF as stored.
            graphics.DrawLine( _
                        Utilities.ToPoints(Me.X1), Utilities.ToPoints(Me.Y1), _
                        Utilities.ToPoints(Me.X2), Utilities.ToPoints(Me.Y2), _
                        CSng(Me.LineWidth), pdfLineStyle, lineColor)

        End If

    End Sub

    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter 
    ''''parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence. This 
    ''''method will serialize the whole object including all properties.</remarks>

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            writer.WriteStartElement("Line", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()

        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This method will deserialize the object and its subordinate 
    ''''objects from the xml Stream in the passed in XPathNavigator object.
    ''''</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The search includes the navigator's own node, so the Line element that
            ' XLineCollection passes in is read directly. Given an ancestor instead, the first
            ' Line element below it in document order is read.
            objObjectIterator = navigator.SelectDescendants("Line", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")
        End If

    End Sub

#End Region

#Region " Private Methods "

    ''''<summary>This method releases the memory held by any collections that are
    ''''stored in members of this or its collections. It is in here only because 
    ''''the garbage collector cannot release the memory created by subordinate 
    ''''collections.</summary>
    ''''<param name="disponsing">If this parameter is '<c>True</c>', then this 
    ''''method has been called during a regular Dispose operation. If it is 
    '''''<c>False</c>', this method has been called during finalization.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' XLine holds nothing to release, so this only marks the instance as disposed.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class


''' <summary>
''' Holds Sentence objects that are saved and loaded as XML and disposed together.
''' </summary>
Public Class SentenceCollection
    Inherits Collection(Of Sentence)
    Implements System.IDisposable

#Region " Public Methods "

    ''''<summary>This method will serialize the object to an xml stream and stream
    ''''it to the passed XmlTextWriter object.</summary>
    ''''<param name="writer">This parameter will actually serialize the object to 
    ''''the text file via the passed in XmlTextWriter object.</param>
    ''''<returns>This method will return a reference to the XmlTextWriter parameter.</returns>
    ''''<remarks>This function will loop through each of the properties within the 
    '''''<b>Properties</b>' region and stream them to the passed in XmlTextWriter 
    ''''object. It also will serialize all objects not referenced in the 
    '''''<b>Properties</b>' region but must be stored for persistence.
    ''''</remarks>


    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then

            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".SentenceCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            writer.WriteStartElement("Sentences", "Schoolhouse Technologies")

            Dim sentence As Sentence
            Dim itemIndex As Integer

            For Each sentence In Me
                sentence.WriteProperties(writer)
                itemIndex += 1
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()

        End If

        Return writer
    End Function

    ''''<summary>This method will read all of the data contained within the
    ''''passed in XpathNavigator object and copy it into the object.</summary>
    ''''<param name="navigator">This parameter contains all of the data for this
    ''''object and it's contained objects within an xml stream.</param>
    ''''<remarks>This function will deserialize the object and its subordinate 
    ''''objects from the xml stream in the passed in XPathNavigator object.</remarks>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The navigator's own node is excluded, so pass a node above the
            ' SentenceCollection element.
            objObjectIterator = navigator.SelectDescendants(prefix & ".SentenceCollection", "Schoolhouse Technologies", False)

            objObjectIterator.MoveNext()


            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")

            Dim objSentencesIterator As XPathNodeIterator
            objSentencesIterator = objNavigator.SelectChildren("Sentences", "Schoolhouse Technologies")

            objSentencesIterator.MoveNext()

            Dim objNewIterator As XPathNodeIterator
            objNewIterator = objSentencesIterator.Current.SelectChildren(XPathNodeType.Element)
            ' Every element child of Sentences becomes a Sentence and is appended to the
            ' collection.
            Do While objNewIterator.MoveNext

                Dim objNavigator2 As XPathNavigator = objNewIterator.Current

                Dim objNewSentence As New Sentence
                objNewSentence.ReadProperties(objNavigator2)
                Me.Add(objNewSentence)

            Loop
        End If

    End Sub


#End Region

#Region " Private Methods "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Dim objSentence As Sentence
                For Each objSentence In Me
                    If Not objSentence Is Nothing Then
                        objSentence.Dispose()
                    End If
                Next

                ' Clearing after disposal keeps the disposed sentences from being reached
                ' through the collection.
                Me.Clear()

            End If

        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class
