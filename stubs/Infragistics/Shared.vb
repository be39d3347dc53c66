' Stand-in replacement for Infragistics.Shared: the keyed base object that tools, tabs, groups, items and columns share.
Namespace [Shared]
    Public MustInherit Class KeyedSubObjectBase
        Public Property Key As String = ""

        ''' <summary>Finds the first object with the given key (case-insensitive, as Infragistics keys are).</summary>
        Friend Shared Function FindByKey(Of T As KeyedSubObjectBase)(list As IEnumerable(Of T), key As String) As T
            Return list.FirstOrDefault(Function(o) String.Equals(o.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    ''' <summary>A list of keyed objects that can also be indexed by key; an unknown key throws.</summary>
    Public Class KeyedList(Of T As KeyedSubObjectBase)
        Inherits List(Of T)

        Default Public Overloads ReadOnly Property Item(key As String) As T
            Get
                Dim o = KeyedSubObjectBase.FindByKey(Me, key)
                If o Is Nothing Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Return o
            End Get
        End Property

        Public Overloads Function Exists(key As String) As Boolean
            Return KeyedSubObjectBase.FindByKey(Me, key) IsNot Nothing
        End Function
    End Class
End Namespace
