' Extends the base property grid so that edits in the grid become application events, and so that
' the expanded or collapsed state of the property tree can be saved and restored. The overridden
' grid callbacks (value changed, button clicked, up/down pressed) check the property's Tag or Id
' and call the Do* methods. Each Do* method raises one event carrying a refresh level or the
' property Id. LoadProperties fills the grid from an activity and then replays a saved
' PropertyExpansion. SavePropertyExpansion captures the same tree shape, which is later matched by
' position and display name, so saving and applying must walk the grid in the same order.
Imports ZallaLor.VocabularyWF4.Events
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Public Class MyPropertyGrid
    Inherits VisualHint.SmartPropertyGrid.PropertyGrid

    ' define OnRefresh event
    Public Event OnRefresh As EventHandler(Of RefreshEventArgs)
    ''' <summary>
    ''' Raises OnRefresh with the given level. OnPropertyChanged passes 1, 2 or 3 depending on the
    ''' property's tag, and 1 for untagged properties.
    ''' </summary>
    Public Sub DoRefresh(ByVal level As Integer)
        RaiseEvent OnRefresh(Me, New RefreshEventArgs(level))
    End Sub

    ' define OnGenerate event
    Public Event OnGenerate As EventHandler(Of MyEventArgs)
    Public Sub DoGenerate()
        RaiseEvent OnGenerate(Me, New MyEventArgs)
    End Sub

    ' define OnUpdate event
    Public Event OnUpdate As EventHandler(Of MyEventArgs)
    Public Sub DoUpdate()
        RaiseEvent OnUpdate(Me, New MyEventArgs)
    End Sub

    ' define OnEdit event
    Public Event OnEdit As EventHandler(Of EditEventArgs)
    ''' <summary>
    ''' Only the Id of the property whose button was clicked is forwarded, so handlers must look the
    ''' property up again if they need more than its identity.
    ''' </summary>
    Public Sub DoEdit(ByVal e As VisualHint.SmartPropertyGrid.PropertyEventArgs)
        RaiseEvent OnEdit(Me, New EditEventArgs(e.PropertyEnum.Property.Id))
    End Sub

    ' define OnEditText event
    Public Event OnEditText As EventHandler(Of EditEventArgs)
    Public Sub DoEditText(ByVal e As VisualHint.SmartPropertyGrid.PropertyEventArgs)
        RaiseEvent OnEditText(Me, New EditEventArgs(e.PropertyEnum.Property.Id))
    End Sub

    ' define OnEditTitleGroup event
    Public Event OnEditTitleGroup As EventHandler(Of EditEventArgs)
    Public Sub DoEditTitleGroup(ByVal e As VisualHint.SmartPropertyGrid.PropertyEventArgs)
        RaiseEvent OnEditTitleGroup(Me, New EditEventArgs(e.PropertyEnum.Property.Id))
    End Sub


    ''' <summary>
    ''' Sets the fixed look of the grid. The image list is shared from FormWorkspace, and the font
    ''' comes from FontUtilities.GetSafeFont rather than being constructed directly.
    ''' </summary>
    Public Sub New()

        ' set control design properties
        Me.ImageList = FormWorkspace.ImageListPropertyGrid
        Me.Dock = DockStyle.Fill
        Me.Font = FontUtilities.GetSafeFont("Verdana", 8, FontStyle.Regular)
        Me.PropertyVerticalMargin = 6
        Me.HighlightedTextColor = Color.White
        Me.GridBackColor = Color.White
        Me.GridForeColor = Color.Black
        Me.GridColor = Global.ZallaLor.VocabularyWF4.MyGlobalVariables.SpecialControlColor
        Me.SelectedBackColor = Color.LightSteelBlue
        Me.SelectedNotFocusedBackColor = Color.Gainsboro
        Me.CommentsVisibility = True
        Me.CommentsHeight = 75
        Me.ToolTipMode = CType(3, VisualHint.SmartPropertyGrid.PropertyGrid.ToolTipModes)
    End Sub


    ''' <summary>
    ''' Order matters here. The grid must be populated before expansion state can be matched to its
    ''' properties, and ResumeLayout runs last so the expansion changes are laid out together.
    ''' </summary>
    Public Sub LoadProperties(ByVal newActivity As Activity)

        ' populates the property grid from activity.Properties
        newActivity.GetProperties(Me)

        ' apply the collapsed/expanded state of the properties
        Me.ApplyPropertyExpansion(newActivity.PropertyExpansion)

        ' resume the property grid layout
        Me.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Replays a saved expansion tree onto the grid's top-level properties by position, so the nth
    ''' saved item is applied to the nth sibling. The enumerator is never advanced past its right
    ''' bound, so extra saved items do not move it beyond the end.
    ''' </summary>
    Public Sub ApplyPropertyExpansion(ByVal propertyExpansion As PropertyExpansion)

        Dim item As PropertyExpansionItem
        Dim enumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator = Me.FirstProperty.GetSiblingEnumerator()

        ' test for no children 
        ' dull property values will be collapsed as a group
        ' leave the primaryTiele value expanded

        If propertyExpansion.Children.Count = 0 Then
            Me.ExpandAllProperties(False)
            If enumerator IsNot enumerator.RightBound Then
                enumerator.MoveNext()
            End If
            Me.ExpandProperty(enumerator, True)
        Else
            For Each item In propertyExpansion.Children
                Me.ApplyPropertyExpansionItem(item, enumerator)
                If enumerator IsNot enumerator.RightBound Then
                    enumerator.MoveNext()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Applies one saved item, then recurses into its children against the property's child
    ''' enumerator. The item is applied only when the display name at that position matches, so a
    ''' renamed or reordered property keeps the grid's current state, while its saved children are
    ''' still tried by position. A NullReferenceException at a position with no property is ignored,
    ''' so a mismatched tree gives partial restoration instead of an error.
    ''' </summary>
    Public Sub ApplyPropertyExpansionItem(ByVal item As PropertyExpansionItem, ByVal enumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator)

        ' change documentation - logic working with all properties
        ' expanded and collapsed

        Try
            If enumerator.Property.DisplayName = item.DisplayName Then
                Me.ExpandProperty(enumerator, item.Expanded)
            End If
        Catch ex As NullReferenceException
        End Try
        If item.Children.Count > 0 Then
            Try
                Dim childEnumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator = enumerator.Children
                Dim subitem As PropertyExpansionItem
                For Each subitem In item.Children
                    Me.ApplyPropertyExpansionItem(subitem, childEnumerator)
                    If childEnumerator IsNot childEnumerator.RightBound Then
                        childEnumerator.MoveNext()
                    End If
                Next
            Catch ex As NullReferenceException
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds propertyExpansion in place from the grid. It adds one item per top-level property
    ''' in display order, each with nested items from AddPropertyExpansion, which is the shape
    ''' ApplyPropertyExpansion later walks. The same object that was passed in is returned.
    ''' </summary>
    Public Function SavePropertyExpansion(ByVal propertyExpansion As PropertyExpansion) As PropertyExpansion

        Dim item As PropertyExpansionItem
        Dim parent As VisualHint.SmartPropertyGrid.PropertyEnumerator = Me.FirstProperty.GetSiblingEnumerator

        ' clear any expansion items - shouldn't need to with a clean start
        propertyExpansion.Children.Clear()

        While parent IsNot parent.RightBound

            ' new item for parent
            item = New PropertyExpansionItem
            item.Expanded = parent.Property.Expanded
            item.DisplayName = parent.Property.DisplayName

            ' add child items
            Dim child As VisualHint.SmartPropertyGrid.PropertyEnumerator = parent.Children
            While child IsNot child.RightBound
                Me.AddPropertyExpansion(child, item)
                child.MoveNext()
            End While

            ' add items to collection
            propertyExpansion.Children.Add(item)
            parent.MoveNext()
        End While

        ' return propertyExpansion
        Return propertyExpansion

    End Function


    ''' <summary>
    ''' Copies one property and all its descendants depth-first. The item is appended to parent only
    ''' after its own children are filled, so sibling order in the saved tree matches the grid.
    ''' </summary>
    Private Sub AddPropertyExpansion(ByVal enumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator, ByVal parent As PropertyExpansionItem)
        Dim item As New PropertyExpansionItem
        item.Expanded = enumerator.Property.Expanded
        item.DisplayName = enumerator.Property.DisplayName
        Dim childEnumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator = enumerator.Children
        While childEnumerator IsNot childEnumerator.RightBound
            Me.AddPropertyExpansion(childEnumerator, item)
            childEnumerator.MoveNext()
        End While
        parent.Children.Add(item)
    End Sub


    ''' <summary>
    ''' The tag is compared by its string form to each PropertyTagEnumeration name. The checks are
    ''' independent Ifs, so a tag that matches none of these names raises nothing. Untagged
    ''' properties always get a level-1 refresh, and all events are raised before the base handler
    ''' runs.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(ByVal e As VisualHint.SmartPropertyGrid.PropertyChangedEventArgs)
        If e.PropertyEnum.Property.Tag IsNot Nothing Then

            ' do generate
            If e.PropertyEnum.Property.Tag.ToString = PropertyTagEnumeration.Generate.ToString Then Me.DoGenerate()

            ' do update
            If e.PropertyEnum.Property.Tag.ToString = PropertyTagEnumeration.Update.ToString Then Me.DoUpdate()

            ' refresh at several levels
            If e.PropertyEnum.Property.Tag.ToString = PropertyTagEnumeration.Refresh1.ToString Then Me.DoRefresh(1)
            If e.PropertyEnum.Property.Tag.ToString = PropertyTagEnumeration.Refresh2.ToString Then Me.DoRefresh(2)
            If e.PropertyEnum.Property.Tag.ToString = PropertyTagEnumeration.Refresh3.ToString Then Me.DoRefresh(3)

        Else
            ' default refresh Level 1
            Me.DoRefresh(1)
        End If

        ' keep default functionality
        MyBase.OnPropertyChanged(e)
    End Sub

    ''' <summary>
    ''' Routes the click by property Id to the matching edit event. Other Ids raise nothing, and the
    ''' base handling runs in every case.
    ''' </summary>
    Protected Overrides Sub OnPropertyButtonClicked(ByVal e As VisualHint.SmartPropertyGrid.PropertyButtonClickedEventArgs)

        Select Case e.PropertyEnum.Property.Id
            Case PropertyIdEnumeration.Title1

                ' do edit
                Me.DoEdit(e)

            Case PropertyIdEnumeration.PrimaryText1

                ' do edit primary text
                Me.DoEditText(e)

            Case PropertyIdEnumeration.TitleGroup

                Me.DoEditTitleGroup(e)

        End Select

        ' keep default functionality
        MyBase.OnPropertyButtonClicked(e)

    End Sub

    ''' <summary>
    ''' Steps numeric up/down values: LeftMargin by 1 and TopMargin by 5 per click, so TopMargin
    ''' showing "20" with Up becomes "25". For any other Id, changeValue stays 0 and a numeric value
    ''' is only rewritten in normalized form ("007" becomes "7"). Non-numeric text is left as it is
    ''' before the base handler runs.
    ''' </summary>
    Protected Overrides Sub OnPropertyUpDown(ByVal e As VisualHint.SmartPropertyGrid.PropertyUpDownEventArgs)
        Dim value As Integer
        Dim changeValue As Integer
        Select Case e.PropertyEnum.Property.Id

            Case PropertyIdEnumeration.LeftMargin

                If e.ButtonPressed = VisualHint.SmartPropertyGrid.PropertyUpDownEventArgs.UpDownButtons.Up Then
                    changeValue = 1
                Else
                    changeValue = -1
                End If

            Case PropertyIdEnumeration.TopMargin

                If e.ButtonPressed = VisualHint.SmartPropertyGrid.PropertyUpDownEventArgs.UpDownButtons.Up Then
                    changeValue = 5
                Else
                    changeValue = -5
                End If

        End Select

        If Integer.TryParse(e.Value, value) Then
            Dim sum As Integer = value + changeValue
            e.Value = CStr(sum)
        End If
        ' keep default functionality
        MyBase.OnPropertyUpDown(e)

    End Sub

End Class
