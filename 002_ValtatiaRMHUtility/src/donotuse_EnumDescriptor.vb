' Pairs an enum value with a display text taken from its DescriptionAttribute, or its name when
' none is set, with ToString returning that text. The collection holds one such pair for each
' value that Enum.GetValues returns for T.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Reflection

Public Class EnumDescriptor(Of T)

    Private _value As T
    Private _description As String

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Value() As T
        Get
            Return _value
        End Get
    End Property

    Public Sub New(ByVal value As T)
        _value = value

        ' GetField looks the member up by name, so a value with no named member throws.
        Dim attributes As DescriptionAttribute() = CType(value.GetType().GetField(value.ToString()).GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        _description = If(attributes.Length = 0, value.ToString(), attributes(0).Description)
    End Sub

    Public Overrides Function ToString() As String
        Return Description
    End Function

End Class

Public Class EnumDescriptorCollection(Of T)
    Inherits Collection(Of EnumDescriptor(Of T))

    Public Sub New()
        ' GetValues throws when T is not an Enum type.
        For Each value As Object In [Enum].GetValues(GetType(T))
            Items.Add(New EnumDescriptor(Of T)(CType(value, T)))
        Next
    End Sub
End Class
