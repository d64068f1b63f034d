' Holds the cloze settings, mostly as strings plus one Boolean, each starting from a default, and
' saves or loads them as XML. WriteProperties opens a ClozeProperties element in a fixed namespace
' and lets XmlUtilities write this instance's properties inside it under "Properties".
' ReadProperties finds that same element and passes it to XmlUtilities to fill this instance. The
' element name and namespace must match in both methods, or saved settings will not be found when
' read. The Browsable attributes let a property grid show each setting.
Imports ZallaLor.VocabularyWF4.XmlUtilities
imports System.Xml
imports System.Xml.XPath

Public Class ClozeProperties

    Public Sub New()

    End Sub

    Dim _clozeWordIncrement As String = "None"
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeWordIncrement() As String
        Get
            Return _clozeWordIncrement
        End Get
        Set(ByVal value As String)
            _clozeWordIncrement = value
        End Set
    End Property

    ''' <summary>
    ''' The length is kept as text ("5"), and nothing in this class parses or checks it.
    ''' </summary>
    Dim _minimumWordLength As String = "5"
    <System.ComponentModel.Browsable(True)> _
    Public Property MinimumWordLength() As String
        Get
            Return _minimumWordLength
        End Get
        Set(ByVal value As String)
            _minimumWordLength = value
        End Set
    End Property

    Dim _removeSpecific As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property RemoveSpecific() As String
        Get
            Return _removeSpecific
        End Get
        Set(ByVal value As String)
            _removeSpecific = value
        End Set
    End Property

    Dim _clozeLine As String = "Auto"
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeLine() As String
        Get
            Return _clozeLine
        End Get
        Set(ByVal value As String)
            _clozeLine = value
        End Set
    End Property

    Dim _clozeText As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeText() As String
        Get
            Return _clozeText
        End Get
        Set(ByVal value As String)
            _clozeText = value
        End Set
    End Property

    Dim _clozeAnswerText As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeAnswerText() As String
        Get
            Return _clozeAnswerText
        End Get
        Set(ByVal value As String)
            _clozeAnswerText = value
        End Set
    End Property

    Dim _clozeCutWords As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeCutWords() As String
        Get
            Return _clozeCutWords
        End Get
        Set(ByVal value As String)
            _clozeCutWords = value
        End Set
    End Property

    ''' <summary>
    ''' Numbering is on by default; it is the only setting not held as a string.
    ''' </summary>
    Dim _clozeNumbering As Boolean = True
    <System.ComponentModel.Browsable(True)> _
    Public Property ClozeNumbering() As Boolean
        Get
            Return _clozeNumbering
        End Get
        Set(ByVal value As Boolean)
            _clozeNumbering = value
        End Set
    End Property

#Region " XML utiilities "

    ''' <summary>
    ''' Returns the writer so calls can be chained; a Nothing writer is returned as it is, and
    ''' nothing is written.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If (Not writer Is Nothing) Then
            writer.WriteStartElement("ClozeProperties", "Schoolhouse Technologies")
            ' The writer returned by XmlUtilities is kept and used to close the element, rather
            ' than the one passed in.
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If (Not navigator Is Nothing) Then
            ' The True argument includes the navigator's own node, so it may already sit on the
            ' ClozeProperties element.
            Dim iterator2 As XPathNodeIterator = navigator.SelectDescendants("ClozeProperties", "Schoolhouse Technologies", True)
            iterator2.MoveNext()
            ' Only the first matching element is read; any later matches are ignored.
            Dim navigator2 As XPathNavigator = iterator2.Current
            XmlUtilities.ReadProperties(navigator2, Me, "Properties")
        End If
    End Sub

#End Region

End Class
