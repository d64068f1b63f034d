Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics


'===============================================================================
' Row Class
'===============================================================================
''''<summary>One row of a table, holding the cells and labels drawn in it.</summary>
Public Class Row

    Implements IDisposable

#Region " Member Variables "

    ''' <summary>
    ''' Both collections are created with the row and never replaced. Dispose disposes them, so the
    ''' row owns its cells and labels.
    ''' </summary>
    Private _cells As New CellCollection
    Private _labels As New LabelCollection

#End Region

#Region " Properties "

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

    ''' <summary>
    ''' Draw and DrawPdf do not read these four values; they only pass the offsets and zoom on to
    ''' each cell and label.
    ''' </summary>
    <Browsable(True)> Public Property Left() As Single
    <Browsable(True)> Public Property Top() As Single
    <Browsable(True)> Public Property Width() As Single
    <Browsable(True)> Public Property Height() As Single
    ''''<summary>The position in the RowCollection it was last added to.</summary>
    Public Property Index() As Integer

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' RowCollection.ReadProperties uses this parameterless constructor to create each row before
    ''' filling it from XML.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' All cells are drawn before any label, so a label paints over a cell where the two overlap.
    ''' The offsets, zoom, key flag and string format reach each item unchanged.
    ''' </summary>
    Public Sub Draw( _
                    ByVal graphics As System.Drawing.Graphics, _
                    ByVal leftOffset As Integer, _
                    ByVal topOffset As Integer, _
                    ByVal zoom As Single, _
                    ByVal drawKey As Boolean, _
                    ByVal stringFormat As StringFormat)

        Dim cell As Cell
        For Each cell In Cells
            cell.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

        Dim label As XLabel
        For Each label In Labels
            label.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        Next

    End Sub

    ''' <summary>
    ''' Same order as Draw: cells first, then labels on top.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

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
    ''' Writes a Row element with the row's Properties, then passes the prefix "Row" to the label
    ''' and cell collections. ReadProperties passes the same prefix so they find what they wrote. A
    ''' Nothing writer is returned unchanged.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            writer.WriteStartElement("Row", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer = Labels.WriteProperties(writer, "Row")
            writer = Cells.WriteProperties(writer, "Row")
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' matchSelf is True, so the navigator may sit on the Row element itself, as
            ' RowCollection.ReadProperties passes it, or on an ancestor. The first Row found in
            ' document order is the one read.
            objObjectIterator = navigator.SelectDescendants("Row", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            Dim objNavigator As XPathNavigator = objObjectIterator.Current
            XmlUtilities.ReadProperties(objNavigator, Me, "Properties")
            Labels.ReadProperties(objNavigator, "Row")
            Cells.ReadProperties(objNavigator, "Row")
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Disposes the cell and label collections, skipping either one if it is Nothing. disposedValue
    ''' is set even when disposing is False, so later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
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


''''<summary>This class holds the rows of a table or column.</summary>
Public Class RowCollection
    Inherits Collection(Of Row)
    Implements IDisposable

#Region " Public Methods "

    ''' <summary>
    ''' Every added row takes its position as Index, the row number that cells are built from.
    ''' </summary>
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Row)
        ' Add inserts at Count, so it only numbers the new row, while an insert in the middle
        ' renumbers every row from that point. With rows 0, 1 and 2, inserting at 1 gives the new
        ' row Index 1, and the old rows 1 and 2 become 2 and 3.
        MyBase.InsertItem(index, item)
        For i As Integer = index To Me.Count - 1
            Me.Items(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' Writes one element named from the prefix, so "Table" gives "Table.RowCollection", with each
    ''' row's Row element inside. The collection itself writes no Properties element.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then
            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".RowCollection", "Schoolhouse Technologies")
            Dim objRow As Row
            For Each objRow In Me
                objRow.WriteProperties(writer)
            Next
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    ''' <summary>
    ''' The navigator's own node is excluded, so pass the node of the owner that wrote the
    ''' collection. Loaded rows are appended.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            ' The first element with the prefixed name below the navigator is used. If there is
            ' none, nothing is loaded.
            objObjectIterator = navigator.SelectDescendants(prefix & ".RowCollection", "Schoolhouse Technologies", False)

            If objObjectIterator.MoveNext() Then
                Dim objNewIterator As XPathNodeIterator
                ' Every element child is treated as a row, and its node goes to
                ' Row.ReadProperties, which can match that node itself.
                objNewIterator = objObjectIterator.Current.SelectChildren(XPathNodeType.Element)
                Do While objNewIterator.MoveNext
                    Dim objRow As New Row
                    objRow.ReadProperties(objNewIterator.Current)
                    ' Add goes through InsertItem, so each loaded row's Index becomes its position
                    ' after any rows already present.
                    Me.Add(objRow)
                Loop
            End If
        End If

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Disposes each row that is not Nothing, which also disposes its cells and labels, then
    ''' empties the collection. Later calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Dim objRow As Row
                For Each objRow In Me
                    If Not objRow Is Nothing Then
                        objRow.Dispose()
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
