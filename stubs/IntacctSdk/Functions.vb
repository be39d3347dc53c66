' Replacement for the Intacct SDK's function classes (not the vendor's code): each writes the XML
' API element of its function (readByQuery, readByName, readMore, create_sotransaction,
' create_potransaction).
Namespace Functions
    Public Interface IFunction
        Property ControlId As String
        Function ToXml() As XElement
    End Interface

    Friend Module XmlHelp
        Function DateElement(strName As String, dt As Date) As XElement
            Return New XElement(strName, New XElement("year", dt.Year), New XElement("month", dt.Month), New XElement("day", dt.Day))
        End Function

        Function FieldList(lst As List(Of String)) As String
            Return If(lst Is Nothing OrElse lst.Count = 0, "*", String.Join(",", lst))
        End Function
    End Module
End Namespace

Namespace Functions.Common
    Public Class ReadByQuery
        Implements IFunction
        ''' <summary>
        ''' ControlId starts as Nothing in each function class here, and OnlineClient gives a
        ''' function without one a new GUID only when it is sent; the SDK's own functions set a new
        ''' GUID when they are constructed.
        ''' </summary>
        Public Property ControlId As String Implements IFunction.ControlId
        Public Property ObjectName As String
        Public Property Fields As List(Of String)
        Public Property Query As Query.QueryString
        Public Property PageSize As Integer = 100

        Public Function ToXml() As XElement Implements IFunction.ToXml
            Return New XElement("readByQuery", New XElement("object", ObjectName), New XElement("fields", FieldList(Fields)),
                New XElement("query", If(Query Is Nothing, "", Query.ToString())), New XElement("pagesize", PageSize))
        End Function
    End Class

    Public Class ReadByName
        Implements IFunction
        Public Property ControlId As String Implements IFunction.ControlId
        Public Property ObjectName As String
        Public Property Fields As List(Of String)
        Public Property Names As List(Of String)

        Public Function ToXml() As XElement Implements IFunction.ToXml
            Return New XElement("readByName", New XElement("object", ObjectName), New XElement("keys", String.Join(",", If(Names, New List(Of String)))),
                New XElement("fields", FieldList(Fields)))
        End Function
    End Class

    Public Class ReadMore
        Implements IFunction
        Public Property ControlId As String Implements IFunction.ControlId
        Public Property ResultId As String

        Public Function ToXml() As XElement Implements IFunction.ToXml
            Return New XElement("readMore", New XElement("resultId", ResultId))
        End Function
    End Class
End Namespace

Namespace Functions.Common.Query
    ''' <summary>A query in Intacct's query language, e.g. DOCNO='1001', sent as written.</summary>
    Public Class QueryString
        Private ReadOnly m_strQuery As String
        Public Sub New(strQuery As String)
            m_strQuery = strQuery
        End Sub
        Public Overrides Function ToString() As String
            Return m_strQuery
        End Function
    End Class
End Namespace

Namespace Functions.OrderEntry
    Public Class OrderEntryTransactionCreate
        Implements IFunction
        Public Property ControlId As String Implements IFunction.ControlId
        Public Property TransactionDefinition As String
        Public Property TransactionDate As Date
        Public Property CustomerId As String
        Public Property DocumentNumber As String
        Public Property Lines As New List(Of OrderEntryTransactionLineCreate)

        Public Function ToXml() As XElement Implements IFunction.ToXml
            Return New XElement("create_sotransaction", New XElement("transactiontype", TransactionDefinition),
                DateElement("datecreated", TransactionDate), New XElement("customerid", CustomerId),
                New XElement("documentno", DocumentNumber),
                New XElement("sotransitems", Lines.Select(Function(l) New XElement("sotransitem",
                    New XElement("itemid", l.ItemId), New XElement("quantity", l.Quantity), New XElement("price", l.Price)))))
        End Function
    End Class

    Public Class OrderEntryTransactionLineCreate
        Public Property ItemId As String
        Public Property Quantity As Decimal
        Public Property Price As Decimal
    End Class
End Namespace

Namespace Functions.Purchasing
    Public Class PurchasingTransactionCreate
        Implements IFunction
        Public Property ControlId As String Implements IFunction.ControlId
        Public Property TransactionDefinition As String
        Public Property TransactionDate As Date
        Public Property VendorId As String
        Public Property DocumentNumber As String
        Public Property Lines As New List(Of PurchasingTransactionLineCreate)

        Public Function ToXml() As XElement Implements IFunction.ToXml
            Return New XElement("create_potransaction", New XElement("transactiontype", TransactionDefinition),
                DateElement("datecreated", TransactionDate), New XElement("vendorid", VendorId),
                New XElement("documentno", DocumentNumber),
                New XElement("potransitems", Lines.Select(Function(l) New XElement("potransitem",
                    New XElement("itemid", l.ItemId), New XElement("quantity", l.Quantity), New XElement("price", l.Price)))))
        End Function
    End Class

    Public Class PurchasingTransactionLineCreate
        Public Property ItemId As String
        Public Property Quantity As Decimal
        Public Property Price As Decimal
    End Class
End Namespace
