''' <summary>
''' Only carries an RTF string. Dispose releases nothing and only sets the flag, so repeated
''' calls are harmless.
''' </summary>
<Serializable()> _
Public Class RichTextBlock
    Implements IDisposable

#Region "Declarations"

    Private _rtfText As String = String.Empty
    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Properties"

    Public Property RtfText() As String
        Get
            Return _rtfText
        End Get
        Set(ByVal Value As String)
            _rtfText = Value
        End Set
    End Property

#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
