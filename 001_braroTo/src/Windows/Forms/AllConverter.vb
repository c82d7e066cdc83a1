' Expandable converter that lets the property grid open nested settings objects, while returning
' Nothing for every conversion target.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Namespace Windows.Forms
Public Class AllConverter
    Inherits ExpandableObjectConverter
    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        Return Nothing
    End Function
End Class
End Namespace
