Imports System.Collections.ObjectModel

''' <summary>
''' Collection of DecoderItem entries. Disposing only empties it, because DecoderItem holds
''' nothing but two strings.
''' </summary>
Public Class DecodingCollection
    Inherits Collection(Of DecoderItem)
    Implements IDisposable

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.Clear()
            End If
        End If
        ' This is set even when disposing is False, so any later Dispose call does nothing.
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
