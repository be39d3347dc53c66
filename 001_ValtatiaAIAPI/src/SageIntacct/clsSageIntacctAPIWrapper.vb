' Wraps one Intacct SDK OnlineClient to read customers, vendors, items and sales documents and to
' create order-entry and purchasing transactions. The constructor builds that client from a
' credential object, and every other method runs an SDK function object through it: ReadByQuery,
' ReadByName, ReadMore, or a transaction create. Read methods take their field lists from the
' public property names of the Customer, Vendor and Item types. Single-record lookups turn the
' first returned XML element back into one of those types, while listing and document queries
' return the raw SDK Result or OnlineResponse.
Imports Valtatia.AI.API.Xero
Imports Intacct.SDK
Imports Intacct.SDK.Functions
Imports Intacct.SDK.Functions.Common
Imports Intacct.SDK.Functions.OrderEntry
Imports Intacct.SDK.Functions.Purchasing
Imports Intacct.SDK.Xml
Imports Intacct.SDK.Xml.Response
Imports Newtonsoft.Json
Imports System.Xml.Linq
Imports System.Xml.Serialization

Namespace SageIntacct
    Public Class clsSageIntacctAPIWrapper

        ''' <summary>
        ''' Set only in the constructor; every request in this class runs through this one client,
        ''' so all calls share the same company, entity and user session settings.
        ''' </summary>
        Private m_OnlineClient As OnlineClient

        Public Enum ContactType
            Customer
            Vendor
        End Enum

        Public Enum OrderEntryType
            SaleOrder
            SaleInvoice
            SaleCredit
        End Enum

        Public Enum PurchaingType
            PurchaseOrder
            PurchaseInvoice
            PurchaseCredit
        End Enum

        ''' <summary>
        ''' Copies the six credential values into a ClientConfig unchanged, with no checks here, and
        ''' creates the client that all later requests use.
        ''' </summary>
        Public Sub New(objAPICredential As clsSageIntacctCredential)
            Dim objClientConfig As ClientConfig = New ClientConfig

            objClientConfig.SenderId = objAPICredential.SenderID
            objClientConfig.SenderPassword = objAPICredential.SenderPassword
            objClientConfig.CompanyId = objAPICredential.CompanyID
            objClientConfig.EntityId = objAPICredential.EntityID
            objClientConfig.UserId = objAPICredential.UserID
            objClientConfig.UserPassword = objAPICredential.UserPassword

            m_OnlineClient = New OnlineClient(objClientConfig)
        End Sub

        ''' <summary>
        ''' Reads every customer or vendor record by following ReadMore pages, and returns the last
        ''' page's response with all earlier rows merged into its first Result. For example, pages
        ''' of 100, 100 and 50 rows end as one Result holding 250 rows in server order.
        ''' </summary>
        Public Async Function GetContacts(objContactType As ContactType, Optional intPageSize As Integer = 100) As Task(Of OnlineResponse)
            Dim objRequest As New ReadByQuery
            objRequest.ObjectName = "CUSTOMER"
            Dim objOnlineResponse As OnlineResponse

            If objContactType = ContactType.Customer Then
                objRequest.ObjectName = "CUSTOMER"

                Dim objCustomer As New Customer()
                ' The requested fields are exactly the Customer type's public property names, so
                ' adding a property there adds a field to the request.
                objRequest.Fields = objCustomer.GetType().GetProperties().Select(Function(x) x.Name).ToList()
            Else
                objRequest.ObjectName = "VENDOR"

                Dim objVendor As New Vendor()
                objRequest.Fields = objVendor.GetType().GetProperties().Select(Function(x) x.Name).ToList()
            End If

            objOnlineResponse = Await m_OnlineClient.Execute(objRequest)
            Dim objResult As Result = objOnlineResponse.Results(0)
            Dim objInfo As String = JsonConvert.DeserializeObject(JsonConvert.SerializeObject(objResult.Data)).ToString()
            Dim I As Integer = 1

            ' Paging stops when the server reports no rows left, or when it gives no ResultId to
            ' continue from.
            Do While objResult.NumRemaining > 0 AndAlso Not String.IsNullOrEmpty(objResult.ResultId)
                I = I + 1
                Dim objReadMore As New ReadMore
                objReadMore.ResultId = objResult.ResultId
                objOnlineResponse = Await m_OnlineClient.Execute(objReadMore)
                ' Inserting the rows gathered so far at index 0 keeps earlier pages ahead of the
                ' new one. objResult then becomes that combined Result, so the next pass carries
                ' every row forward.
                objOnlineResponse.Results(0).Data.InsertRange(0, objResult.Data)
                objResult = objOnlineResponse.Results(0)

                objInfo = JsonConvert.DeserializeObject(JsonConvert.SerializeObject(objResult.Data)).ToString()
            Loop
            Return objOnlineResponse
        End Function

        ''' <summary>
        ''' Looks up one customer or vendor by a single name. It returns Nothing when no element
        ''' comes back, and otherwise returns the deserialized Customer or Vendor typed as Object
        ''' for the public wrappers to convert.
        ''' </summary>
        Private Async Function GetContactByID(objContactType As ContactType, strID As String) As Task(Of Object)
            Dim objRequest As New ReadByName
            Dim objContact As Object = Nothing

            If objContactType = ContactType.Customer Then
                objRequest.ObjectName = "CUSTOMER"
                Dim objCustomer As Customer = New Customer()
                objRequest.Fields = objCustomer.GetType().GetProperties().Select(Function(x) x.Name).ToList()
            Else
                objRequest.ObjectName = "VENDOR"
                Dim objVendor As New Vendor()
                objRequest.Fields = objVendor.GetType().GetProperties().Select(Function(x) x.Name).ToList()
            End If

            Dim names As List(Of String) = New List(Of String)()
            names.Add(strID)
            objRequest.Names = names

            Try
                Dim objOnlineResponse As OnlineResponse = Await m_OnlineClient.Execute(objRequest)
                ' Only the first returned element is used. Results(0) is assumed present whenever
                ' Execute returns.
                Dim xmlData As XElement = objOnlineResponse.Results(0).Data.FirstOrDefault()

                If xmlData IsNot Nothing Then
                    If objContactType = ContactType.Customer Then
                        Dim objSerializer = New XmlSerializer(GetType(Customer))
                        ' XmlSerializer maps the element onto Customer, so the element's names
                        ' must match that type's XML mapping for the fields to be filled.
                        objContact = CType(objSerializer.Deserialize(xmlData.CreateReader()), Customer)
                    Else
                        Dim objSerializer = New XmlSerializer(GetType(Vendor))
                        objContact = CType(objSerializer.Deserialize(xmlData.CreateReader()), Vendor)
                    End If
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return objContact
        End Function

        ''' <summary>
        ''' The Object result is converted to Customer on assignment, so a name with no match yields
        ''' Nothing rather than the empty Customer created above.
        ''' </summary>
        Public Async Function GetCustomerByID(strID As String) As Task(Of Customer)
            Dim objCustomer As New Customer

            Try
                objCustomer = Await GetContactByID(ContactType.Customer, strID)
            Catch ex As Exception
                Throw ex
            End Try

            Return objCustomer
        End Function

        ''' <summary>
        ''' Same pattern as GetCustomerByID, for vendors.
        ''' </summary>
        Public Async Function GetVendorByID(strID As String) As Task(Of Vendor)
            Dim objVendor As New Vendor

            Try
                objVendor = Await GetContactByID(ContactType.Vendor, strID)
            Catch ex As Exception
                Throw ex
            End Try

            Return objVendor
        End Function

        ''' <summary>
        ''' Looks up one ITEM by name with the same reflection-built field list and XML
        ''' deserialization as the contact lookups. It returns Nothing when no element is found.
        ''' </summary>
        Public Async Function GetItemByID(strID As String) As Task(Of Item)
            Dim objRequest As New ReadByName
            Dim objItem As Item = Nothing

            objRequest.ObjectName = "ITEM"
            Dim objTmpItem As Item = New Item()
            objRequest.Fields = objTmpItem.GetType().GetProperties().Select(Function(x) x.Name).ToList()

            Dim names As List(Of String) = New List(Of String)()
            names.Add(strID)
            objRequest.Names = names

            Try
                Dim objOnlineResponse As OnlineResponse = Await m_OnlineClient.Execute(objRequest)
                Dim xmlData As XElement = objOnlineResponse.Results(0).Data.FirstOrDefault()

                If xmlData IsNot Nothing Then
                    Dim objSerializer = New XmlSerializer(GetType(Item))
                    objItem = CType(objSerializer.Deserialize(xmlData.CreateReader()), Item)
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return objItem
        End Function

        ''' <summary>
        ''' Queries SODOCUMENT where DOCNO equals the escaped number and returns the first Result
        ''' without parsing it. Only the first page is returned, because no ReadMore follows.
        ''' </summary>
        Public Async Function GetSalesInvoice(strNumber As String) As Task(Of Result)
            Dim objRequest As New ReadByQuery
            Dim objSalesInvoice As Result = Nothing

            objRequest.ObjectName = "SODOCUMENT"
            objRequest.Query = New Intacct.SDK.Functions.Common.Query.QueryString("DOCNO='" & EscapeQueryValue(strNumber) & "'")

            Try
                Dim objOnlineResponse As OnlineResponse = Await m_OnlineClient.Execute(objRequest)
                objSalesInvoice = objOnlineResponse.Results(0)
            Catch ex As Exception
                Throw ex
            End Try

            Return objSalesInvoice
        End Function

        ''' <summary>
        ''' Same DOCNO filter applied to SODOCUMENTENTRY. The line rows come back in one Result,
        ''' limited to the first page.
        ''' </summary>
        Public Async Function GetSalesInvoiceLines(strNumber As String) As Task(Of Result)
            Dim objRequest As New ReadByQuery
            Dim objSalesInvoiceLines As Result = Nothing

            objRequest.ObjectName = "SODOCUMENTENTRY"
            objRequest.Query = New Intacct.SDK.Functions.Common.Query.QueryString("DOCNO='" & EscapeQueryValue(strNumber) & "'")

            Try
                Dim objOnlineResponse As OnlineResponse = Await m_OnlineClient.Execute(objRequest)
                objSalesInvoiceLines = objOnlineResponse.Results(0)
            Catch ex As Exception
                Throw ex
            End Try

            Return objSalesInvoiceLines
        End Function

        ''' <summary>
        ''' Escapes a value for use inside a single-quoted query literal. Nothing becomes an empty
        ''' string, so the filter reads DOCNO=''.
        ''' </summary>
        Private Shared Function EscapeQueryValue(strValue As String) As String
            If strValue Is Nothing Then
                Return String.Empty
            End If

            ' Backslashes are doubled before quotes are escaped, so the backslash added for a
            ' quote is not doubled again. For example, O'B\1 becomes O\'B\\1; in the reverse
            ' order, the quote's new backslash would become \\.
            Return strValue.Replace("\", "\\").Replace("'", "\'")
        End Function

        ''' <summary>
        ''' Sends one sales transaction create in its own request and returns the SDK response as
        ''' is.
        ''' </summary>
        Public Async Function ImportSaleInvoice(objOrderEntryTransactionCreate As OrderEntryTransactionCreate) As Task(Of OnlineResponse)
            Dim objOnlineResponse As OnlineResponse

            Try
                objOnlineResponse = Await m_OnlineClient.Execute(objOrderEntryTransactionCreate)
            Catch ex As Exception
                Throw ex
            End Try

            Return objOnlineResponse
        End Function

        Public Async Function ImportSaleInvoice(lstOrderEntryTransactionCreate As List(Of OrderEntryTransactionCreate)) As Task(Of OnlineResponse)
            Dim objOnlineResponse As OnlineResponse

            Try
                ' ExecuteBatch takes a list of IFunction, so the creates are cast and sent
                ' together in one call.
                objOnlineResponse = Await m_OnlineClient.ExecuteBatch(lstOrderEntryTransactionCreate.Cast(Of IFunction)().ToList())
            Catch ex As Exception
                Throw ex
            End Try

            Return objOnlineResponse
        End Function

        ''' <summary>
        ''' Sends one purchasing transaction create in its own request and returns the SDK response
        ''' as is.
        ''' </summary>
        Public Async Function ImportPOInvoice(objPurchasingTransactionCreate As PurchasingTransactionCreate) As Task(Of OnlineResponse)
            Dim objOnlineResponse As OnlineResponse

            Try
                objOnlineResponse = Await m_OnlineClient.Execute(objPurchasingTransactionCreate)
            Catch ex As Exception
                Throw ex
            End Try

            Return objOnlineResponse
        End Function

        Public Async Function ImportPOInvoice(lstPurchasingTransactionCreate As List(Of PurchasingTransactionCreate)) As Task(Of OnlineResponse)
            Dim objOnlineResponse As OnlineResponse

            Try
                ' Same batching as the sales overload: the purchasing creates are cast to
                ' IFunction and sent in one ExecuteBatch call.
                objOnlineResponse = Await m_OnlineClient.ExecuteBatch(lstPurchasingTransactionCreate.Cast(Of IFunction)().ToList())
            Catch ex As Exception
                Throw ex
            End Try

            Return objOnlineResponse
        End Function

    End Class
End Namespace
