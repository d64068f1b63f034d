Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics


'===============================================================================
' Column Class
'===============================================================================
''''<summary>One column of a table, holding the tables, rows, cells and labels
''''laid out in it.</summary>
Public Class Column

    Implements IDisposable

#Region " Member Variables "

    Private _tables As New TableCollection
    Private _rows As New RowCollection
    Private _cells As New CellCollection
    Private _labels As New LabelCollection

#End Region

#Region " Properties "

    ''''<summary>Tables placed in this column, such as the boxes of one word.</summary>
    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property

    Public ReadOnly Property Rows() As RowCollection
        Get
            Return _rows
        End Get
    End Property

    Public ReadOnly Property Cells() As CellCollection
        Get
            Return _cells
        End Get
    End Property

    Public ReadOnly Property Labels() As LabelCollection
        Get
            Return _labels
        End Get
    End Property

    <Browsable(True)> Public Property Left() As Single
    <Browsable(True)> Public Property Top() As Single
    <Browsable(True)> Public Property Width() As Single
    <Browsable(True)> Public Property Height() As Single
    ''''<summary>The position in the ColumnCollection it was last added to.</summary>
    Public Property Index() As Integer

#End Region

#Region " Public Methods "

    Public Sub New()
    End Sub

    Public Sub Draw( _
                    ByVal graphics As System.Drawing.Graphics, _
                    ByVal leftOffset As Integer, _
                    ByVal topOffset As Integer, _
                    ByVal zoom As Single, _
                    ByVal drawKey As Boolean, _
                    ByVal stringFormat As StringFormat)

        Dim table As Table
        For Each table In Tables
            table.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim row As Row
        For Each row In Rows
            row.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim cell As Cell
        For Each cell In Cells
            cell.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim label As XLabel
        For Each label In Labels
            label.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

    End Sub

    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        Dim table As Table
        For Each table In Tables
            table.DrawPdf(graphics, drawKey)
        Next

        Dim row As Row
        For Each row In Rows
            row.DrawPdf(graphics, drawKey)
        Next

        Dim cell As Cell
        For Each cell In Cells
            cell.DrawPdf(graphics, drawKey)
        Next

        Dim label As XLabel
        For Each label In Labels
            label.DrawPdf(graphics, drawKey)
        Next

    End Sub

    ''' <summary>
    ''' The column's tables are laid out again from the worksheet data and are not written: a
    ''' nested "Table.…" element would be found first by the table that owns this column.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            writer.WriteStartElement("Column", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer = Labels.WriteProperties(writer, "Column")
            writer = Cells.WriteProperties(writer, "Column")
            writer = Rows.WriteProperties(writer, "Column")
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants("Column", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")
            Labels.ReadProperties(objNavigator, "Column")
            Cells.ReadProperties(objNavigator, "Column")
            Rows.ReadProperties(objNavigator, "Column")
        End If
    End Sub

#End Region

#Region " Private Methods "

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                If Not _tables Is Nothing Then
                    _tables.Dispose()
                End If
                If Not _rows Is Nothing Then
                    _rows.Dispose()
                End If
                If Not _cells Is Nothing Then
                    _cells.Dispose()
                End If
                If Not _labels Is Nothing Then
                    _labels.Dispose()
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


''''<summary>This class holds the columns of a table.</summary>
Public Class ColumnCollection
    Inherits Collection(Of Column)
    Implements IDisposable

#Region " Public Methods "

    ''' <summary>
    ''' Every added column takes its position as Index, the column number that cells are built
    ''' from.
    ''' </summary>
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Column)
        MyBase.InsertItem(index, item)
        For i As Integer = index To Me.Count - 1
            Me.Items(i).Index = i
        Next
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then
            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".ColumnCollection", "Schoolhouse Technologies")
            Dim objColumn As Column
            For Each objColumn In Me
                objColumn.WriteProperties(writer)
            Next
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    ''' <summary>
    ''' The navigator's own node is excluded, so pass the node of the owner that wrote the
    ''' collection. Loaded columns are appended.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants(prefix & ".ColumnCollection", "Schoolhouse Technologies", False)

            If objObjectIterator.MoveNext() Then
                Dim objNewIterator As XPathNodeIterator
                objNewIterator = objObjectIterator.Current.SelectChildren(XPathNodeType.Element)
                Do While objNewIterator.MoveNext
                    Dim objColumn As New Column
                    objColumn.ReadProperties(objNewIterator.Current)
                    Me.Add(objColumn)
                Loop
            End If
        End If

    End Sub

#End Region

#Region " Private Methods "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Dim objColumn As Column
                For Each objColumn In Me
                    If Not objColumn Is Nothing Then
                        objColumn.Dispose()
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
