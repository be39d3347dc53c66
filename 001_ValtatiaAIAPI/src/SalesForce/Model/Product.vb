' Data shape for a product, plus a wrapper class that carries a list of products.
Namespace SalesForce.Model
    Public Class Product
        Public Property productId As String
        Public Property productName As String
        Public Property isActive As Boolean
        Public Property prodDescription As String
        Public Property amount As Decimal
    End Class

    Public Class Products
        ''' <summary>
        ''' Nothing until assigned.
        ''' </summary>
        Public Property prdList As List(Of Product)
    End Class

End Namespace
