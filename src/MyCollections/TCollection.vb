' Extends Collection(Of T) with sorting and lookup by a string key. The Sort overloads pass
' straight through to the List(Of T) that the parameterless Collection constructor creates as its
' backing store, so sorting reorders the collection in place. The string indexer scans the items
' and reads each one's public Key property or field by reflection.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Namespace MyCollections
Public Class TCollection(Of TGenericType)
    Inherits Collection(Of TGenericType)
    Public Sub New()
    End Sub
#Region "New sort added by ME"
    ''' <summary>
    ''' The cast holds because the parameterless base constructor wraps a List(Of T). With no
    ''' comparer, List.Sort uses the default comparer and throws InvalidOperationException if T does
    ''' not implement IComparable.
    ''' </summary>
    Public Sub Sort()
        CType(Me.Items, List(Of TGenericType)).Sort()
    End Sub
    Public Sub Sort(ByVal comparer As IComparer(Of TGenericType))
        CType(Me.Items, List(Of TGenericType)).Sort(comparer)
    End Sub
    Public Sub Sort(ByVal index As Integer, ByVal count As Integer, ByVal comparer As IComparer(Of TGenericType))
        CType(Me.Items, List(Of TGenericType)).Sort(index, count, comparer)
    End Sub
    Public Sub Sort(ByVal comparison As Comparison(Of TGenericType))
        CType(Me.Items, List(Of TGenericType)).Sort(comparison)
    End Sub
#End Region

    ''' <summary>
    ''' Does a linear search and returns the first element whose Key member, converted to a string,
    ''' equals key; it returns Nothing (the default of T) when none matches. Elements without a
    ''' public instance member named Key are skipped. Overloads keeps the inherited integer indexer
    ''' available.
    ''' </summary>
    Public Default Overloads ReadOnly Property Item(ByVal key As String) As TGenericType
        Get
            ' In Visual Basic an empty string compares equal to Nothing, so both a null key and an
            ' empty key return Nothing without scanning.
            If key = Nothing Then
                Return Nothing
            End If
            Dim keyMember As String = String.Empty
            Dim desiredItem As TGenericType
            For Each element As TGenericType In Me
                Dim miC() As Reflection.MemberInfo = element.GetType().GetMember("Key", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                If miC.Length > 0 Then
                    If TypeOf miC(0) Is Reflection.PropertyInfo Then
                        keyMember = Convert.ToString(CType(miC(0), Reflection.PropertyInfo).GetValue(element, Nothing))
                    ElseIf TypeOf miC(0) Is Reflection.FieldInfo Then
                        keyMember = Convert.ToString(CType(miC(0), Reflection.FieldInfo).GetValue(element))
                    Else
                        keyMember = miC(0).ToString
                    End If
                    If keyMember = key Then
                        desiredItem = element
                        Return desiredItem
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
End Namespace
