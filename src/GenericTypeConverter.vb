Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' Converter for the String properties whose grid rows only host an editor button (text editor,
''' cloze editor, title group editor, bad word editor). The row shows the value as text, and text
''' typed into it is handed back as a String for the property's setter, which discards it.
''' </summary>
Public Class GenericTypeConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Return value
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    ''' <summary>
    ''' Nothing shows as an empty string.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) Then
            Return Convert.ToString(value, culture)
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class
