' A property grid that fills its parent with fixed styling, loads a TitleGroupProperties object
' into itself, and saves or restores which nodes are expanded as a PropertyExpansion tree. Saving
' walks the root siblings and their children depth-first. Restoring walks the saved items
' alongside the grid's enumerators position by position, so it relies on the properties being in
' the same order as when saved. Each property change raises OnRefresh, and the up/down buttons on
' properties with Id 4 or 5 step integer values.
Imports ZallaLor.VocabularyWF4.Events
Imports VisualHint.SmartPropertyGrid

Public Class TitleGroupPropertyGrid
    Inherits PropertyGrid

    ''' <summary>
    ''' Raised through DoRefresh each time a property value changes.
    ''' </summary>
    Public Event OnRefresh As EventHandler(Of MyEventArgs)

    Sub DoRefresh()
        RaiseEvent OnRefresh(Me, New MyEventArgs)
    End Sub

    Public Sub New()
        Dock = DockStyle.Fill
        Font = FontUtilities.GetSafeFont("Verdana", 8, FontStyle.Regular)
        Me.PropertyVerticalMargin = 6
        Me.HighlightedTextColor = Color.White
        Me.GridBackColor = Color.White
        GridForeColor = Color.Black
        Me.GridColor = MyGlobalVariables.SpecialControlColor
        Me.SelectedBackColor = Color.LightSteelBlue
        Me.SelectedNotFocusedBackColor = Color.Gainsboro
        Me.CommentsBackColor = Color.White
        Me.ValueNotValidBehaviorMode = 0
        Me.CommentsVisibility = True
        Me.CommentsHeight = 75
        Me.ToolTipMode = 3
    End Sub

    Public Sub LoadProperties(properties As TitleGroupProperties)
        properties.GetProperties(Me)
    End Sub

    Public Sub ApplyPropertyExpansion(propertyExpansion As PropertyExpansion)
        Dim enumerator As PropertyEnumerator = FirstProperty.GetSiblingEnumerator
        ' With nothing saved, every node is collapsed and only the first root property is
        ' expanded.
        If propertyExpansion.Children.Count = 0 Then
            ExpandAllProperties(False)
            ExpandProperty(enumerator, True)
        Else
            For Each item As PropertyExpansionItem In propertyExpansion.Children
                ApplyPropertyExpansionItem(item, enumerator)
                ' Extra saved items beyond the last root property are applied at the right bound
                ' instead of moving past it.
                If enumerator <> enumerator.RightBound Then
                    enumerator.MoveNext()
                End If
            Next
        End If
    End Sub

    Public Sub ApplyPropertyExpansionItem(item As PropertyExpansionItem, enumerator As PropertyEnumerator)
        ' A node is expanded or collapsed only when its name matches the saved item. Its children
        ' are still walked by position, and a NullReferenceException is ignored.
        Try
            If enumerator.Property.DisplayName = item.DisplayName Then
                ExpandProperty(enumerator, item.Expanded)
            End If
        Catch ex As NullReferenceException

        End Try
        If item.Children.Count > 0 Then
            Try
                ' Saved children are paired with the node's child properties in order, the same
                ' way as at the root.
                Dim childEnumerator As PropertyEnumerator = enumerator.Children
                For Each childItem As PropertyExpansionItem In item.Children
                    ApplyPropertyExpansionItem(childItem, childEnumerator)
                    If childEnumerator <> childEnumerator.RightBound Then
                        childEnumerator.MoveNext()
                    End If
                Next
            Catch ex As NullReferenceException

            End Try
        End If
    End Sub

    Public Function SavePropertyExpansion(propertyExpansion As PropertyExpansion) As PropertyExpansion
        Dim enumerator As PropertyEnumerator = FirstProperty.GetSiblingEnumerator
        ' Cleared first so a repeated save replaces the old tree, and the same object is returned
        ' filled.
        propertyExpansion.Children.Clear()
        While enumerator <> enumerator.RightBound
            Dim newitem As New PropertyExpansionItem
            newitem.Expanded = enumerator.Property.Expanded
            newitem.DisplayName = enumerator.Property.DisplayName
            Dim childEnumerator As PropertyEnumerator = enumerator.Children
            While childEnumerator <> childEnumerator.RightBound
                AddPropertyExpansion(childEnumerator, newitem)
                childEnumerator.MoveNext()
            End While
            propertyExpansion.Children.Add(newitem)
            enumerator.MoveNext()
        End While
        Return propertyExpansion
    End Function

    ''' <summary>
    ''' Builds the item's whole subtree before adding it to the parent, which keeps the saved order
    ''' equal to the grid's order.
    ''' </summary>
    Private Sub AddPropertyExpansion(enumerator As PropertyEnumerator, parent As PropertyExpansionItem)
        Dim newitem As New PropertyExpansionItem
        newitem.Expanded = enumerator.Property.Expanded
        newitem.DisplayName = enumerator.Property.DisplayName
        Dim childEnumerator As PropertyEnumerator = enumerator.Children
        While childEnumerator <> childEnumerator.RightBound
            AddPropertyExpansion(childEnumerator, newitem)
            childEnumerator.MoveNext()
        End While
        parent.Children.Add(newitem)
    End Sub


    Protected Overrides Sub OnPropertyChanged(e As PropertyChangedEventArgs)
        ' Listeners are notified before the base class handles the change.
        DoRefresh()

        MyBase.OnPropertyChanged(e)
    End Sub

    Protected Overrides Sub OnPropertyUpDown(e As PropertyUpDownEventArgs)
        Dim nudge As Integer
        ' Id 4 steps by 1 and Id 5 by 5. For any other Id the nudge stays 0, so an integer value
        ' is written back unchanged.
        Select Case e.PropertyEnum.Property.Id
            Case 4
                If e.ButtonPressed = PropertyUpDownEventArgs.UpDownButtons.UpButton Then
                    nudge = 1
                Else
                    nudge = -1
                End If
            Case 5
                If e.ButtonPressed = PropertyUpDownEventArgs.UpDownButtons.UpButton Then
                    nudge = 5
                Else
                    nudge = -5
                End If
        End Select
        Dim outValue As Integer
        ' For example, "10" with the down button on Id 5 becomes "5". Text that is not an integer
        ' is passed on untouched.
        If Integer.TryParse(e.Value, outValue) Then
            Dim newValue As Integer = outValue + nudge
            e.Value = CStr(newValue)
        End If
        MyBase.OnPropertyUpDown(e)
    End Sub
End Class
