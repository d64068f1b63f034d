Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics


'===============================================================================
' Cell Class
'===============================================================================
''''<summary>One cell of a table: a box at its place on the page with an optional
''''background, its borders, lines and labels. A grid cell knows its column and
''''row number.</summary>
Public Class Cell

    Implements IDisposable

#Region " Member Variables "

    Private _labels As New LabelCollection
    Private _lines As New XLineCollection
    Private _borders As New Borders

#End Region

#Region " Properties "

    Public ReadOnly Property Labels() As LabelCollection
        Get
            Return _labels
        End Get
    End Property

    Public ReadOnly Property Lines() As XLineCollection
        Get
            Return _lines
        End Get
    End Property

    Public ReadOnly Property Borders() As Borders
        Get
            Return _borders
        End Get
    End Property

    <Browsable(True)> Public Property Key() As String = String.Empty
    <Browsable(True)> Public Property Left() As Single
    <Browsable(True)> Public Property Top() As Single
    <Browsable(True)> Public Property Width() As Single
    <Browsable(True)> Public Property Height() As Single
    <Browsable(True)> Public Property ColNumber() As Integer
    <Browsable(True)> Public Property RowNumber() As Integer
    ''''<summary>The index of this cell in the table it was copied from.</summary>
    <Browsable(True)> Public Property BaseIndex() As Integer
    ''''<summary>A blank cell is left out of the grid's shape and draws nothing.</summary>
    <Browsable(True)> Public Property Blank() As Boolean
    <Browsable(True)> Public Property PaintBackground() As Boolean
    <Browsable(True)> Public Property BackgroundColor() As System.Drawing.Color = System.Drawing.Color.White

#End Region

#Region " Construction / Destruction "

    Public Sub New()
    End Sub

    Public Sub New(ByVal column As Integer, ByVal row As Integer)
        _ColNumber = column
        _RowNumber = row
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Background first, then lines and labels, and the borders last, all scaled and offset
    ''' as in Table.Draw.
    ''' </summary>
    Public Sub Draw( _
                    ByVal graphics As System.Drawing.Graphics, _
                    ByVal leftOffset As Integer, _
                    ByVal topOffset As Integer, _
                    ByVal zoom As Single, _
                    ByVal drawKey As Boolean, _
                    ByVal stringFormat As StringFormat)

        If Me.Blank Then Exit Sub

        Dim left As Single = Me.Left * zoom - leftOffset
        Dim top As Single = Me.Top * zoom - topOffset
        Dim width As Single = Me.Width * zoom
        Dim height As Single = Me.Height * zoom

        If Me.PaintBackground Then
            Using backgroundBrush As New System.Drawing.SolidBrush(Me.BackgroundColor)
                graphics.FillRectangle(backgroundBrush, left, top, width, height)
            End Using
        End If

        Dim line As XLine
        For Each line In Lines
            line.Draw(graphics, leftOffset, topOffset, zoom, drawKey)
        Next

        Dim label As XLabel
        For Each label In Labels
            label.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Me.Borders.Draw(graphics, zoom, left, top, width, height)

    End Sub

    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        If Me.Blank Then Exit Sub

        ' RGBColor has no alpha, so a transparent background is not filled.
        If Me.PaintBackground AndAlso Me.BackgroundColor.A <> 0 Then
            Dim backgroundColor As New RGBColor(Me.BackgroundColor.R, Me.BackgroundColor.G, Me.BackgroundColor.B)
            graphics.DrawRectangle( _
                    Utilities.ToPoints(Me.Left), Utilities.ToPoints(Me.Top), _
                    Utilities.ToPoints(Me.Width), Utilities.ToPoints(Me.Height), _
                    0, LineStyle.Solid, backgroundColor, backgroundColor, _
                    GraphicsMode.Fill)
        End If

        Dim line As XLine
        For Each line In Lines
            line.DrawPdf(graphics, drawKey)
        Next

        Dim label As XLabel
        For Each label In Labels
            label.DrawPdf(graphics, drawKey)
        Next

        Me.Borders.DrawPdf(graphics, Me.Left, Me.Top, Me.Width, Me.Height)

    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            ' The cell's own properties come first, so ReadProperties finds them before those
            ' of its labels.
            writer.WriteStartElement("Cell", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer = Labels.WriteProperties(writer, "Cell")
            writer = Lines.WriteProperties(writer, "Cell")
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants("Cell", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")
            Labels.ReadProperties(objNavigator, "Cell")
            Lines.ReadProperties(objNavigator, "Cell")
        End If
    End Sub

#End Region

#Region " Private Methods "

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                If Not _labels Is Nothing Then
                    _labels.Dispose()
                End If
                If Not _lines Is Nothing Then
                    _lines.Dispose()
                End If
                If Not _borders Is Nothing Then
                    _borders.Dispose()
                End If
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


''''<summary>This class holds the cells of a table, row or column.</summary>
Public Class CellCollection
    Inherits Collection(Of Cell)
    Implements IDisposable

#Region " Public Methods "

    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then
            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".CellCollection", "Schoolhouse Technologies")
            Dim objCell As Cell
            For Each objCell In Me
                objCell.WriteProperties(writer)
            Next
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    ''' <summary>
    ''' The navigator's own node is excluded, so pass the node of the owner that wrote the
    ''' collection. Loaded cells are appended.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants(prefix & ".CellCollection", "Schoolhouse Technologies", False)

            If objObjectIterator.MoveNext() Then
                Dim objNewIterator As XPathNodeIterator
                objNewIterator = objObjectIterator.Current.SelectChildren(XPathNodeType.Element)
                Do While objNewIterator.MoveNext
                    Dim objCell As New Cell
                    objCell.ReadProperties(objNewIterator.Current)
                    Me.Add(objCell)
                Loop
            End If
        End If

    End Sub

#End Region

#Region " Private Methods "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Dim objCell As Cell
                For Each objCell In Me
                    If Not objCell Is Nothing Then
                        objCell.Dispose()
                    End If
                Next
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
