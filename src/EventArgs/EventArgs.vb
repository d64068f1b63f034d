' Defines event-argument types: MyEventArgs carries no data, and EditEventArgs carries a
' PropertyIdEnumeration value. RefreshEventArgs carries an integer level whose known value is
' listed in RefreshLevelEnumerations.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Events
Public Class MyEventArgs
    Inherits System.EventArgs

    Public Sub New()
        MyBase.New()
    End Sub

End Class
Public Class EditEventArgs
    Inherits System.EventArgs

    Dim _propertyId As PropertyIdEnumeration
    Public Property PropertyId As PropertyIdEnumeration
        Get
            Return _propertyId
        End Get
        Set(value As PropertyIdEnumeration)
            _propertyId = value
        End Set
    End Property

    Public Sub New(propertyId As PropertyIdEnumeration)
        Me.PropertyId = propertyId
    End Sub
End Class
Public Class RefreshEventArgs
    Inherits System.EventArgs

    Dim _level As Integer
    ''' <summary>
    ''' Level is a plain Integer, so a RefreshLevelEnumerations member must be converted to pass it
    ''' (Level1Refresh becomes 1). Any other number is accepted unchecked.
    ''' </summary>
    Public Property Level As Integer
        Get
            Return _level
        End Get
        Set(value As Integer)
            _level = value
        End Set
    End Property

    Public Sub New(level As Integer)
        Me.Level = level
    End Sub

End Class
''' <summary>
''' Refresh levels passed to RefreshEventArgs; level 1 lays the document out again.
''' </summary>
Public Enum RefreshLevelEnumerations
    Level1Refresh = 1
End Enum
End Namespace
