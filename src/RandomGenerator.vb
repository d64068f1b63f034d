Public Class RandomGenerator

    ''' <summary>
    ''' Rebuilt on every call, and empty again once RandomNumbers returns.
    ''' </summary>
    Private _objNumbers As NumberCollection

    Public Sub New()

        _objNumbers = New NumberCollection

    End Sub

    Public ReadOnly Property Numbers() As NumberCollection

        Get

            Return _objNumbers

        End Get

    End Property

    ''' <summary>
    ''' Overwrites every element with a random ordering of 0 to Length-1, ignoring what the array
    ''' held before. An empty array stays empty.
    ''' </summary>
    Public Sub RandomNumbers(ByVal numbers As Integer())

        If numbers Is Nothing Then

            Throw New ArgumentNullException("numbers")

        End If


        ' clear the list of numbers from the internal list
        Me.Numbers.Clear()

        Dim n As Integer
        Dim nextNumber As Integer
        Dim lngMax As Integer = numbers.Length
        Dim numberItem As Number

        'Create a list of availible numbers
        For n = 0 To lngMax - 1

            numberItem = New Number

            numberItem.Number1 = n

            Me.Numbers.Add(numberItem)

        Next

        Randomize()


        For n = 0 To lngMax - 1

            ' Rnd() is in [0, 1), so the index is in 0 to lngMax-1. For example, with lngMax 4 and
            ' Rnd 0.6, the index is 2.
            nextNumber = Int(lngMax * Rnd())

            ' add the random number to the list that is returned
            numbers(n) = Me.Numbers(nextNumber).Number1

            'Remove the number from the list so it is not selected again
            Me.Numbers.RemoveAt(nextNumber)

            'Subtract 1 from the maxumum number because the collection becomes smaler
            lngMax -= 1

        Next

    End Sub

End Class

Public Class Number

    Private _lngNumber1 As Long

    Private _lngNumber2 As Long

    Public Property Number1() As Long

        Get

            Return _lngNumber1

        End Get

        Set(ByVal value As Long)

            _lngNumber1 = value

        End Set

    End Property

    Public Property Number2() As Long

        Get

            Return _lngNumber2

        End Get

        Set(ByVal value As Long)

            _lngNumber2 = value

        End Set

    End Property

End Class

Public Class NumberCollection

    Inherits System.Collections.ObjectModel.Collection(Of Number)

End Class
