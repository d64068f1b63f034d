Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' One letter of a crossword or framework word: ab is the letter in lower case, CharOriginalCase
''' the letter as written, and Row and Column its square once the word is placed.
''' </summary>
Public Class Character

    <Browsable(True)> _
    Public Property ab() As String = String.Empty

    <Browsable(True)> _
    Public Property CharOriginalCase() As String = String.Empty

    <Browsable(True)> _
    Public Property Row() As Integer

    <Browsable(True)> _
    Public Property Column() As Integer

    ''' <summary>
    ''' The letter's position in its word, set by CharacterCollection when the letter is added.
    ''' </summary>
    <Browsable(True)> _
    Public Property Index() As Integer

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("Character", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim nodes As XPathNodeIterator = navigator.SelectDescendants("Character", "Schoolhouse Technologies", True)
            nodes.MoveNext()
            XmlUtilities.ReadProperties(nodes.Current, Me, "Properties")
        End If
    End Sub

End Class

''' <summary>
''' The letters of one word in order. Each letter's Index is its position in the word.
''' </summary>
Public Class CharacterCollection
    Inherits Collection(Of Character)
    Implements IDisposable

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Character)
        item.Index = index
        MyBase.InsertItem(index, item)
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("CharacterCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteStartElement("Characters", "Schoolhouse Technologies")
            For Each myCharacter As Character In Me
                myCharacter.WriteProperties(writer)
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    ''' <summary>
    ''' The navigator sits on the owning word's element; the letters read are appended.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim nodes As XPathNodeIterator = navigator.SelectDescendants("CharacterCollection", "Schoolhouse Technologies", False)
            nodes.MoveNext()
            Dim myNavigator As XPathNavigator = nodes.Current
            XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
            nodes = myNavigator.SelectChildren("Characters", "Schoolhouse Technologies")
            nodes.MoveNext()
            Dim nodes2 As XPathNodeIterator = nodes.Current.SelectChildren(XPathNodeType.Element)
            While nodes2.MoveNext()
                Dim myCharacter As New Character
                myCharacter.ReadProperties(nodes2.Current)
                Me.Add(myCharacter)
            End While
        End If
    End Sub

#Region "IDisposable Support"

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.Clear()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
