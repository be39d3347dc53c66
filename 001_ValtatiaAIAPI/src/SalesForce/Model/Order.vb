' Data shapes for an order and the line items it carries as an array; the checkout date stays a
' string with no date parsing.
Namespace SalesForce.Model
    Public Class OrderLineItem
        Public Property productPLUCode As String
        Public Property orderItemType As String
        Public Property itemQuantity As Double
    End Class

    Public Class Order
        Public Property orderNumber As Integer
        Public Property orderNote As String
        Public Property orderLineItems As OrderLineItem()
        Public Property orderInstructions As String
        Public Property orderCheckOutDate As String
        Public Property companyID As String
    End Class
End Namespace
