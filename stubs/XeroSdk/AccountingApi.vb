' Replacement of the Xero SDK's AccountingApi (not the vendor's code): each call is one HTTP request to
' XERO_API_URL/api.xro/2.0 (default https://api.xero.com) with the bearer token and the xero-tenant-id header,
' JSON both ways. A reply outside 2xx is thrown as Client.ApiException.
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Xero.NetStandard.OAuth2.Client
Imports Xero.NetStandard.OAuth2.Model.Accounting

Namespace Api
    Public Class AccountingApi
        Private Shared ReadOnly Settings As New JsonSerializerSettings With {
            .NullValueHandling = NullValueHandling.Ignore,
            .Converters = New List(Of JsonConverter) From {New StringEnumConverter()}}

        Private Async Function CallAsync(Of T)(method As HttpMethod, path As String, accessToken As String, xeroTenantId As String,
                                               Optional body As HttpContent = Nothing, Optional query As Dictionary(Of String, String) = Nothing) As Task(Of T)
            Dim url = XeroHosts.ApiUrl & "/api.xro/2.0/" & path
            If query IsNot Nothing AndAlso query.Count > 0 Then
                url &= "?" & String.Join("&", query.Select(Function(kv) kv.Key & "=" & Uri.EscapeDataString(kv.Value)))
            End If
            Dim req As New HttpRequestMessage(method, url) With {.Content = body}
            req.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", accessToken)
            req.Headers.Add("xero-tenant-id", xeroTenantId)
            req.Headers.Accept.Add(New Headers.MediaTypeWithQualityHeaderValue("application/json"))
            Dim reply = Await XeroHosts.SendAsync(req, method.Method & " " & path).ConfigureAwait(False)
            Return JsonConvert.DeserializeObject(Of T)(reply, Settings)
        End Function

        Private Shared Function Json(o As Object) As HttpContent
            Return New StringContent(JsonConvert.SerializeObject(o, Settings), Text.Encoding.UTF8, "application/json")
        End Function

        Private Shared Function Query(ParamArray pairs As String()) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)
            For i = 0 To pairs.Length - 2 Step 2
                If pairs(i + 1) IsNot Nothing Then d(pairs(i)) = pairs(i + 1)
            Next
            Return d
        End Function

        Private Shared Function Summarize(summarizeErrors As Boolean?) As Dictionary(Of String, String)
            Return Query("summarizeErrors", If(summarizeErrors.HasValue, summarizeErrors.Value.ToString().ToLower(), Nothing))
        End Function

        Private Shared Function Bytes(data As Byte()) As HttpContent
            Dim c As New ByteArrayContent(data)
            c.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/octet-stream")
            Return c
        End Function

        ''' <summary>
        ''' No check is made here for a null xeroTenantId or invoices, unlike the SDK, whose
        ''' generated methods throw ApiException with code 400 for a missing required parameter
        ''' before any request is sent.
        ''' </summary>
        Public Function CreateInvoicesAsync(accessToken As String, xeroTenantId As String, invoices As Invoices, Optional summarizeErrors As Boolean? = Nothing) As Task(Of Invoices)
            Return CallAsync(Of Invoices)(HttpMethod.Put, "Invoices", accessToken, xeroTenantId, Json(invoices), Summarize(summarizeErrors))
        End Function

        Public Function CreateInvoiceAttachmentByFileNameAsync(accessToken As String, xeroTenantId As String, invoiceID As Guid, fileName As String, body As Byte()) As Task(Of Attachments)
            Return CallAsync(Of Attachments)(HttpMethod.Put, $"Invoices/{invoiceID}/Attachments/{Uri.EscapeDataString(fileName)}", accessToken, xeroTenantId, Bytes(body))
        End Function

        Public Function CreateCreditNotesAsync(accessToken As String, xeroTenantId As String, creditNotes As CreditNotes, Optional summarizeErrors As Boolean? = Nothing) As Task(Of CreditNotes)
            Return CallAsync(Of CreditNotes)(HttpMethod.Put, "CreditNotes", accessToken, xeroTenantId, Json(creditNotes), Summarize(summarizeErrors))
        End Function

        Public Function CreatePurchaseOrdersAsync(accessToken As String, xeroTenantId As String, purchaseOrders As PurchaseOrders, Optional summarizeErrors As Boolean? = Nothing) As Task(Of PurchaseOrders)
            Return CallAsync(Of PurchaseOrders)(HttpMethod.Put, "PurchaseOrders", accessToken, xeroTenantId, Json(purchaseOrders), Summarize(summarizeErrors))
        End Function

        Public Function CreatePurchaseOrderAttachmentByFileNameAsync(accessToken As String, xeroTenantId As String, purchaseOrderID As Guid, fileName As String, body As Byte()) As Task(Of Attachments)
            Return CallAsync(Of Attachments)(HttpMethod.Put, $"PurchaseOrders/{purchaseOrderID}/Attachments/{Uri.EscapeDataString(fileName)}", accessToken, xeroTenantId, Bytes(body))
        End Function

        Public Function CreateManualJournalsAsync(accessToken As String, xeroTenantId As String, manualJournals As ManualJournals, Optional summarizeErrors As Boolean? = Nothing) As Task(Of ManualJournals)
            Return CallAsync(Of ManualJournals)(HttpMethod.Put, "ManualJournals", accessToken, xeroTenantId, Json(manualJournals), Summarize(summarizeErrors))
        End Function

        Public Function GetTrackingCategoriesAsync(accessToken As String, xeroTenantId As String, Optional where As String = Nothing) As Task(Of TrackingCategories)
            Return CallAsync(Of TrackingCategories)(HttpMethod.Get, "TrackingCategories", accessToken, xeroTenantId, query:=Query("where", where))
        End Function

        Public Function CreateTrackingOptionsAsync(accessToken As String, xeroTenantId As String, trackingCategoryID As Guid, trackingOption As TrackingOption) As Task(Of TrackingOptions)
            Return CallAsync(Of TrackingOptions)(HttpMethod.Put, $"TrackingCategories/{trackingCategoryID}/Options", accessToken, xeroTenantId, Json(trackingOption))
        End Function

        ''' <summary>
        ''' Only where is taken here; the SDK's GetItemsAsync also accepts ifModifiedSince, order
        ''' and unitdp, so callers that pass those by name will not compile against this stub.
        ''' </summary>
        Public Function GetItemsAsync(accessToken As String, xeroTenantId As String, Optional where As String = Nothing) As Task(Of Items)
            Return CallAsync(Of Items)(HttpMethod.Get, "Items", accessToken, xeroTenantId, query:=Query("where", where))
        End Function

        Public Function GetTaxRatesAsync(accessToken As String, xeroTenantId As String, Optional where As String = Nothing) As Task(Of TaxRates)
            Return CallAsync(Of TaxRates)(HttpMethod.Get, "TaxRates", accessToken, xeroTenantId, query:=Query("where", where))
        End Function

        Public Function GetOrganisationsAsync(accessToken As String, xeroTenantId As String) As Task(Of Organisations)
            Return CallAsync(Of Organisations)(HttpMethod.Get, "Organisation", accessToken, xeroTenantId)
        End Function

        ''' <summary>
        ''' Only where and page reach the query here; the SDK's GetContactsAsync also accepts
        ''' ifModifiedSince, order, iDs and includeArchived, among others, and puts ifModifiedSince
        ''' ahead of where, so positional calls line up differently.
        ''' </summary>
        Public Function GetContactsAsync(accessToken As String, xeroTenantId As String, Optional where As String = Nothing, Optional page As Integer? = Nothing) As Task(Of Contacts)
            Return CallAsync(Of Contacts)(HttpMethod.Get, "Contacts", accessToken, xeroTenantId,
                                          query:=Query("where", where, "page", If(page.HasValue, page.Value.ToString(), Nothing)))
        End Function
    End Class
End Namespace
