Imports System.Xml 'Gets acces to the Xml files

<System.SerializableAttribute()> _
Public Class FilterClassification

#Region "Variables"
    Private _value As String = String.Empty               'storage variable
    Private _selected As Boolean                          'storage variable
#End Region

#Region "Properties"
    ''Options used for Classification filter
    ' <value>String</value>
    <System.ComponentModel.Browsable(True)>
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property
    ''If a option is used for Classification filter
    ' <value>String</value>
    <System.ComponentModel.Browsable(True)>
    Public Property Selected() As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal value As Boolean)
            _selected = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' This writes one FilterClassification element in the ValriTec namespace. With no writer,
    ''' nothing is written and Nothing is returned.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("FilterClassification", "ValriTec")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If
        Return writer
    End Function
    Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator)
        If navigator IsNot Nothing Then
            ' matchSelf is True, so this works when the navigator already sits on the
            ' FilterClassification element, as the collection passes it. Only the first match is
            ' read.
            Dim myNodes As XPath.XPathNodeIterator = navigator.SelectDescendants("FilterClassification", "ValriTec", True)
            myNodes.MoveNext()
            Dim mynavigator As XPath.XPathNavigator = myNodes.Current
            XmlUtilities.ReadProperties(mynavigator, Me, "Properties")
        End If
    End Sub

End Class
