''' <summary>
''' Shows an Integer alignment property (a ContentAlignment flag value) by its alignment name, and
''' takes a name or the ContentAlignment chosen in the ContentAlignmentEditor back as the Integer.
''' </summary>
Public Class AlignmentConverter
    Inherits ComponentModel.TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return sourceType Is GetType(String) OrElse sourceType Is GetType(ContentAlignment) OrElse MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' An unknown name throws an ArgumentException.
            Return CInt([Enum].Parse(GetType(BetterCheckbox.CBAlignment), CStr(value)))
        End If
        If TypeOf value Is ContentAlignment Then Return CInt(value)
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is Integer Then
            Return CType(value, BetterCheckbox.CBAlignment).ToString()
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class
