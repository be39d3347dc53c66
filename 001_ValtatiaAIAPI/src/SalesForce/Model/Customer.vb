' Plain data shape for a customer record with lower camel-case property names, plus a wrapper
' class that carries a list of them.
Namespace SalesForce.Model
    Public Class Customer
        Public Property phone As String
        Public Property lastName As String
        Public Property inactive As Boolean
        Public Property firstName As String
        Public Property fax As String
        Public Property email As String
        Public Property description As String
        Public Property contactSFID As String
        Public Property companyName As String
        ''' <summary>
        ''' Typed Object rather than a specific type, so it holds whatever value the code filling it
        ''' supplies.
        ''' </summary>
        Public Property companyId As Object
        Public Property billingStreet As String
        Public Property billingState As String
        Public Property billingPostCode As String
        Public Property billingCity As String
        Public Property accountSFID As String
    End Class

    Public Class Customers
        ''' <summary>
        ''' Starts as Nothing, so code must assign a list before adding customers to it.
        ''' </summary>
        Public Property cstmrList As List(Of Customer)
    End Class
End Namespace
