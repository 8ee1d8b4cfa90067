''' <summary>
''' Returns value's name parsed in enumType as an Integer; an unknown name throws.
''' </summary>
Friend Class EnumUtil
    Public Shared Function EnumConvert(ByVal value As System.Enum, ByVal enumType As Type) As Integer
        Return [Enum].Parse(enumType, value.ToString)
    End Function
End Class
