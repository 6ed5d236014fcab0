' Stand-in for the core library's Enums helper.
Imports System.ComponentModel

Namespace MilaLia.Core

    Public Class Enums

        ''' <summary>The value's Description attribute, or its name when it has none.</summary>
        Public Shared Function GetDescription(value As [Enum]) As String
            Dim field = value.GetType().GetField(value.ToString())
            Dim attr = If(field Is Nothing, Nothing, CType(Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute))
            Return If(attr Is Nothing, value.ToString(), attr.Description)
        End Function

    End Class

End Namespace
