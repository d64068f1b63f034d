' Holds print-dialog choices: whether copy settings are saved, whether worksheets and answer keys
' are checked, and collation. Like MyPageSettings, it is persisted by passing itself, with the
' name "PrintDialogSettings", to the XmlUtilities read and write helpers.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath

Public Class MyPrintDialogSettings
    Private _saveCopySettings As Boolean
    <Browsable(True)>
    Public Property SaveCopySettings As Boolean
        Get
            Return _saveCopySettings
        End Get
        Set(value As Boolean)
            _saveCopySettings = value
        End Set
    End Property
    Private _printWorksheets As Integer  '0 means they are not checked, 1 means they are checked
    <Browsable(True)>
    Public Property PrintWorksheets As Integer
        Get
            Return _printWorksheets
        End Get
        Set(value As Integer)
            _printWorksheets = value
        End Set
    End Property
    Private _printAnswerKeys As Integer  '0 means they are not checked, 1 means they are checked
    <Browsable(True)>
    Public Property PrintAnswerKeys As Integer
        Get
            Return _printAnswerKeys
        End Get
        Set(value As Integer)
            _printAnswerKeys = value
        End Set
    End Property
    ''' <summary>
    ''' Collate starts True while the other three fields start False or 0. A new object therefore
    ''' reads as collated, with neither worksheets nor answer keys checked.
    ''' </summary>
    Private _collate As Boolean = True
    <Browsable(True)>
    Public Property Collate As Boolean
        Get
            Return _collate
        End Get
        Set(value As Boolean)
            _collate = value
        End Set
    End Property
    ''' <summary>
    ''' A Nothing writer comes back unchanged; otherwise the writer returned by XmlUtilities is
    ''' passed back.
    ''' </summary>
    Public Function WriteProperties(writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "PrintDialogSettings")
        End If
        Return writer
    End Function
    ''' <summary>
    ''' A Nothing navigator leaves the current values, including the defaults above, untouched.
    ''' </summary>
    Public Sub ReadProperties(navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            XmlUtilities.ReadProperties(navigator, Me, "PrintDialogSettings")
        End If
    End Sub
End Class
