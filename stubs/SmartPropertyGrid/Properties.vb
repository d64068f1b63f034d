' Stand-in for VisualHint.SmartPropertyGrid written for this project: the rows, enumerators,
' feels, looks, attributes, validators and event arguments that the program's files use.
Imports System.ComponentModel
Imports System.Drawing.Design

Namespace Global.VisualHint.SmartPropertyGrid

    ''' <summary>One row of the grid: a category, a property bound to a member of a target object,
    ''' or a child of such a property (for example the Size of a Font).</summary>
    Public Class [Property]
        Friend Grid As PropertyGrid
        Friend Parent As [Property]
        Friend ReadOnly Children As New List(Of [Property])
        Friend Target As Object
        Friend Descriptor As PropertyDescriptor
        Friend IsCategory As Boolean
        Friend Hidden As New List(Of String)
        Friend Row As Control
        Private ReadOnly _id As Integer
        Private ReadOnly _label As String
        Private _tag As Object
        Private ReadOnly _value As PropertyValue

        Friend Sub New(ByVal id As Integer, ByVal label As String)
            _id = id
            _label = label
            _value = New PropertyValue(Me)
        End Sub

        Public ReadOnly Property Id As Integer
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return _label
            End Get
        End Property

        Friend IsExpanded As Boolean
        Private _feel As PropertyFeel
        Private _height As Integer = 1

        Public Property Comment As String
        Public Property ImageIndex As Integer = -1

        Public ReadOnly Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
        End Property

        Public Property Feel As PropertyFeel
            Get
                Return _feel
            End Get
            Set(ByVal value As PropertyFeel)
                _feel = value
                Changed()
            End Set
        End Property

        ''' <summary>The row is this many lines high (radio buttons use one line each).</summary>
        Public Property HeightMultiplier As Integer
            Get
                Return _height
            End Get
            Set(ByVal value As Integer)
                _height = Math.Max(1, value)
                Changed()
            End Set
        End Property

        ' The row's editor is made again from the new feel, look or height.
        Friend Sub Changed()
            If Grid IsNot Nothing Then Grid.RowChanged(Me)
        End Sub

        ''' <summary>A child row without a tag of its own reports the tag of its parent.</summary>
        Public Property Tag As Object
            Get
                If _tag Is Nothing AndAlso IsChild Then Return Parent.Tag
                Return _tag
            End Get
            Set(ByVal value As Object)
                _tag = value
            End Set
        End Property

        Public ReadOnly Property Value As PropertyValue
            Get
                Return _value
            End Get
        End Property

        ''' <summary>True for a row made from a part of its parent's value (Font.Size...).</summary>
        Friend ReadOnly Property IsChild As Boolean
            Get
                Return Parent IsNot Nothing AndAlso Not Parent.IsCategory
            End Get
        End Property

        Friend ReadOnly Property Depth As Integer
            Get
                If Parent Is Nothing Then Return 0
                Return Parent.Depth + 1
            End Get
        End Property

        ''' <summary>The object whose member this row shows: the target, or the parent's value.</summary>
        Friend ReadOnly Property Owner As Object
            Get
                If IsChild Then Return Parent.Value.Current
                Return Target
            End Get
        End Property

        ''' <summary>The program's attributes of type T that apply to this row. A child row takes the
        ''' ones on its parent's member whose first argument names the child.</summary>
        Friend Function Attributes(Of T As Attribute)() As List(Of T)
            Dim result As New List(Of T)
            Dim source As PropertyDescriptor = If(IsChild, Parent.Descriptor, Descriptor)
            If source Is Nothing Then Return result
            Dim info = source.ComponentType.GetProperty(source.Name)
            If info Is Nothing Then Return result
            For Each a As T In info.GetCustomAttributes(GetType(T), True)
                Dim child As String = ChildName(a)
                If IsChild = (child IsNot Nothing) AndAlso (child Is Nothing OrElse child = Descriptor.Name) Then result.Add(a)
            Next
            Return result
        End Function

        ' The child a Font-level attribute speaks of, or Nothing for an attribute about the row itself.
        Private Function ChildName(ByVal a As Attribute) As String
            If TypeOf a Is PropertyFeelAttribute Then Return DirectCast(a, PropertyFeelAttribute).Child
            If TypeOf a Is PropertyLookAttribute Then Return DirectCast(a, PropertyLookAttribute).Child
            Dim shown = TryCast(a, PropertyValueDisplayedAsAttribute)
            If shown IsNot Nothing AndAlso IsChild AndAlso shown.Values.Length > 0 Then Return shown.Values(0)
            Return Nothing
        End Function
    End Class

    ''' <summary>The value side of a row: reads, shows, parses and checks the bound member.</summary>
    Public Class PropertyValue
        Private ReadOnly _owner As [Property]

        Friend Sub New(ByVal owner As [Property])
            _owner = owner
        End Sub

        Private _look As PropertyLook

        Public Property Look As PropertyLook
            Get
                Return _look
            End Get
            Set(ByVal value As PropertyLook)
                _look = value
                _owner.Changed()
            End Set
        End Property

        Friend ReadOnly Property ValueType As Type
            Get
                If _owner.Descriptor Is Nothing Then Return GetType(String)
                Return _owner.Descriptor.PropertyType
            End Get
        End Property

        Friend ReadOnly Property Current As Object
            Get
                Dim o = _owner.Owner
                If o Is Nothing OrElse _owner.Descriptor Is Nothing Then Return Nothing
                Return _owner.Descriptor.GetValue(o)
            End Get
        End Property

        Friend ReadOnly Property Converter As TypeConverter
            Get
                If _owner.Descriptor Is Nothing Then Return New StringConverter()
                Return _owner.Descriptor.Converter
            End Get
        End Property

        ''' <summary>The values the row offers, in the order of DisplayedValues.</summary>
        Friend Function ValueList() As Object()
            Dim t = ValueType
            If t Is GetType(Boolean) Then Return New Object() {True, False}
            If t.IsEnum Then Return [Enum].GetValues(t).Cast(Of Object).ToArray()
            Dim c = Converter
            If c IsNot Nothing AndAlso c.GetStandardValuesSupported() AndAlso c.GetStandardValues() IsNot Nothing Then
                Return c.GetStandardValues().Cast(Of Object).ToArray()
            End If
            Return New Object() {}
        End Function

        ''' <summary>The texts shown for the row's values: those given by PropertyValueDisplayedAs,
        ''' else the converter's.</summary>
        Public Function GetDisplayedValues() As String()
            Dim values = ValueList(), names = Labels()
            Dim result(values.Length - 1) As String
            For i = 0 To values.Length - 1
                result(i) = If(names IsNot Nothing AndAlso i < names.Length, names(i), ToText(values(i), Nothing))
            Next
            Return result
        End Function

        Private Function Labels() As String()
            Dim shown = _owner.Attributes(Of PropertyValueDisplayedAsAttribute)()
            If shown.Count = 0 Then Return Nothing
            Return shown(0).Values.Skip(If(_owner.IsChild, 1, 0)).ToArray()
        End Function

        Friend Function ToText(ByVal value As Object, ByVal names As String()) As String
            If names IsNot Nothing Then
                Dim i = Array.IndexOf(ValueList(), value)
                If i >= 0 AndAlso i < names.Length Then Return names(i)
            End If
            If value Is Nothing Then Return ""
            Try
                Return Converter.ConvertToString(value)
            Catch ex As Exception
                Return value.ToString()
            End Try
        End Function

        Friend ReadOnly Property Text As String
            Get
                Return ToText(Current, Labels())
            End Get
        End Property

        Friend Function Parse(ByVal text As String) As Object
            Dim i = Array.IndexOf(GetDisplayedValues(), text)
            If i >= 0 Then Return ValueList()(i)
            If ValueType Is GetType(String) Then Return text
            Return Converter.ConvertFromString(text)
        End Function

        Friend Function IsValid(ByVal value As Object) As Boolean
            For Each a In _owner.Attributes(Of PropertyValidatorAttribute)()
                If Not a.Create().Check(value) Then Return False
            Next
            Return True
        End Function

        ''' <summary>The member's modal UITypeEditor (an [Editor] on it, or its type's), if any.</summary>
        Friend Function ModalEditor(ByVal context As ITypeDescriptorContext) As UITypeEditor
            If _owner.Descriptor Is Nothing OrElse _owner.IsCategory Then Return Nothing
            Dim ed = TryCast(_owner.Descriptor.GetEditor(GetType(UITypeEditor)), UITypeEditor)
            If ed IsNot Nothing AndAlso ed.GetEditStyle(context) = UITypeEditorEditStyle.Modal Then Return ed
            Return Nothing
        End Function

        Friend ReadOnly Property IsReadOnly As Boolean
            Get
                If _owner.Descriptor Is Nothing Then Return True
                If _owner.IsChild Then Return Not _owner.Parent.Value.Converter.GetCreateInstanceSupported()
                Return _owner.Descriptor.IsReadOnly
            End Get
        End Property
    End Class

    ''' <summary>Walks the rows of one level. Past the last row it is its own RightBound.</summary>
    Public Class PropertyEnumerator
        Private ReadOnly _list As List(Of [Property])
        Private _index As Integer

        Friend Sub New(ByVal list As List(Of [Property]), ByVal index As Integer)
            _list = list
            _index = index
        End Sub

        Public ReadOnly Property [Property] As [Property]
            Get
                If _index < 0 OrElse _index >= _list.Count Then Return Nothing
                Return _list(_index)
            End Get
        End Property

        Public ReadOnly Property Children As PropertyEnumerator
            Get
                Return New PropertyEnumerator([Property].Children, 0)
            End Get
        End Property

        Public ReadOnly Property RightBound As PropertyEnumerator
            Get
                If _index >= _list.Count Then Return Me
                Return New PropertyEnumerator(_list, _list.Count)
            End Get
        End Property

        Public Sub MoveNext()
            If _index < _list.Count Then _index += 1
        End Sub

        Public Function GetSiblingEnumerator() As PropertyEnumerator
            Return New PropertyEnumerator(_list, _index)
        End Function

        Public Shared Operator =(ByVal a As PropertyEnumerator, ByVal b As PropertyEnumerator) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a._list Is b._list AndAlso Math.Min(a._index, a._list.Count) = Math.Min(b._index, b._list.Count)
        End Operator

        Public Shared Operator <>(ByVal a As PropertyEnumerator, ByVal b As PropertyEnumerator) As Boolean
            Return Not a = b
        End Operator
    End Class

    ''' <summary>How a value is edited; got by name from PropertyGrid.GetRegisteredFeel.</summary>
    Public Class PropertyFeel
        Friend ReadOnly Name As String
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>How a value is drawn.</summary>
    Public Class PropertyLook
    End Class

    Public Class PropertyCheckboxLook
        Inherits PropertyLook
    End Class

    Public Class PropertyRadioButtonLook
        Inherits PropertyLook
    End Class

    Public Class PropertyFontNameLook
        Inherits PropertyLook
    End Class

    ''' <summary>Gives a member's values other texts: one per enum value (True then False for a
    ''' Boolean). On a Font the first text names the child (Bold...).</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class PropertyValueDisplayedAsAttribute
        Inherits Attribute
        Friend ReadOnly Values As String()
        Public Sub New(ByVal ParamArray values As String())
            Me.Values = values
        End Sub
        Public Sub New(ByVal child As String, ByVal values As String())
            Me.Values = New String() {child}.Concat(values).ToArray()
        End Sub
    End Class

    ''' <summary>Gives a child of a member (Font.Size...) the named feel.</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class PropertyFeelAttribute
        Inherits Attribute
        Friend ReadOnly Child As String
        Friend ReadOnly Feel As String
        Public Sub New(ByVal child As String, ByVal feel As String)
            Me.Child = child
            Me.Feel = feel
        End Sub
    End Class

    ''' <summary>Gives a child of a member (Font.Name) the given look.</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class PropertyLookAttribute
        Inherits Attribute
        Friend ReadOnly Child As String
        Friend ReadOnly Look As Type
        Public Sub New(ByVal child As String, ByVal look As Type)
            Me.Child = child
            Me.Look = look
        End Sub
    End Class

    ''' <summary>Passed to AppendProperty: the named child of the value gets no row.</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class PropertyHideAttribute
        Inherits Attribute
        Friend ReadOnly Child As String
        Public Sub New(ByVal child As String)
            Me.Child = child
        End Sub
    End Class

    ''' <summary>The member's [Editor] is used even for a type the grid could edit itself.</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class ForceEditorAttribute
        Inherits Attribute
    End Class

    ''' <summary>Checks values typed for the member with a validator of the given type.</summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True)> _
    Public Class PropertyValidatorAttribute
        Inherits Attribute
        Private ReadOnly _type As Type
        Private ReadOnly _args As Object()
        Public Sub New(ByVal validatorType As Type, ByVal ParamArray args As Object())
            _type = validatorType
            _args = args
        End Sub
        Friend Function Create() As PropertyValidatorBase
            Return DirectCast(Activator.CreateInstance(_type, _args), PropertyValidatorBase)
        End Function
    End Class

    Public MustInherit Class PropertyValidatorBase
        Friend MustOverride Function Check(ByVal value As Object) As Boolean
    End Class

    ''' <summary>Accepts values from min to max, both included.</summary>
    Public Class PropertyValidatorMinMax
        Inherits PropertyValidatorBase
        Private ReadOnly _min, _max As Object
        Public Sub New(ByVal min As Object, ByVal max As Object)
            _min = min
            _max = max
        End Sub
        Friend Overrides Function Check(ByVal value As Object) As Boolean
            Try
                Dim v = Convert.ToDouble(value)
                Return v >= Convert.ToDouble(_min) AndAlso v <= Convert.ToDouble(_max)
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class PropertyEventArgs
        Inherits EventArgs
        Private ReadOnly _enum As PropertyEnumerator
        Friend Sub New(ByVal propertyEnum As PropertyEnumerator)
            _enum = propertyEnum
        End Sub
        Public ReadOnly Property PropertyEnum As PropertyEnumerator
            Get
                Return _enum
            End Get
        End Property
    End Class

    Public Class PropertyChangedEventArgs
        Inherits PropertyEventArgs
        Friend Sub New(ByVal propertyEnum As PropertyEnumerator)
            MyBase.New(propertyEnum)
        End Sub
    End Class

    Public Class PropertyButtonClickedEventArgs
        Inherits PropertyEventArgs
        Friend Sub New(ByVal propertyEnum As PropertyEnumerator)
            MyBase.New(propertyEnum)
        End Sub
    End Class

    ''' <summary>Value holds the row's text when an arrow is pressed; a handler may replace it with
    ''' the new value, which the grid then applies.</summary>
    Public Class PropertyUpDownEventArgs
        Inherits PropertyEventArgs
        Public Enum UpDownButtons
            Up = 0
            UpButton = 0
            Down = 1
        End Enum
        Private ReadOnly _button As UpDownButtons
        Friend Sub New(ByVal propertyEnum As PropertyEnumerator, ByVal button As UpDownButtons, ByVal value As String)
            MyBase.New(propertyEnum)
            _button = button
            Me.Value = value
        End Sub
        Public ReadOnly Property ButtonPressed As UpDownButtons
            Get
                Return _button
            End Get
        End Property
        Public Property Value As String
    End Class


End Namespace
