' Wraps calls to the Kounta REST API. ConnectToKounta builds a key service over a tokens file and
' obtains new or refreshed OAuth tokens. Each request method then builds a URL from the configured
' APIURL, sends a GET with the stored access token through a fresh clsOAuth2, and deserializes the
' JSON with Newtonsoft into the data classes below. The wrapper keeps Company and SiteID as shared
' state: GetAuthenticatedCompany fills Company and OpenSiteFile sets SiteID, and both
' purchase-order calls read them. The working order is therefore ConnectToKounta,
' GetAuthenticatedCompany, OpenSiteFile, then purchase-order queries.
Imports Valtatia.AI.API.OAuth2
Imports Newtonsoft.Json

Namespace Kounta

Public Class clsKountaAPIWrapper
    ''' <summary>
    ''' File name handed to a new clsOAuthKeyService on every ConnectToKounta, so each connect works
    ''' from the same stored tokens.
    ''' </summary>
    Private Const m_strTokensFile As String = "KountaTokens.json"
    Public m_oAuthKeyService As IOAuthKeyService
    ''' <summary>
    ''' Service class for maintaining OAuth keys. Created when calling ConnectToKounta()
    ''' </summary>
    ''' <returns>clsOAuthKeyService class</returns>
    Property OAuthKeyService As IOAuthKeyService
        Get
            Return m_oAuthKeyService
        End Get
        Set(value As IOAuthKeyService)
            m_oAuthKeyService = value
        End Set
    End Property

    Private m_acConfig As clsApiConfiguration
    ''' <summary>
    ''' The configuration is kept and passed to every clsOAuth2 created here, and its APIURL is the
    ''' base of every request URL.
    ''' </summary>
    Public Sub New(objAPIConfig As clsApiConfiguration)
        m_acConfig = objAPIConfig
    End Sub

    ''' <summary>
    ''' Test connection to Kounta. If a new login is required then new tokens are requested.
    ''' </summary>
    ''' <param name="blnReLogin">Force a re-login event</param>
    Public Sub ConnectToKounta(blnReLogin As Boolean)
        Try
            Dim oAuth As New clsOAuth2(m_acConfig)
            ' A new key service is built on every call and replaces any earlier one, so
            ' OAuthResponse starts from whatever the tokens file holds.
            m_oAuthKeyService = New clsOAuthKeyService(m_strTokensFile)
            ' A missing response or a forced re-login requests brand-new tokens. Otherwise an
            ' expired response is refreshed, and a still-valid one is left unchanged.
            If m_oAuthKeyService.OAuthResponse Is Nothing Or blnReLogin Then
                m_oAuthKeyService.OAuthResponse = oAuth.GetTokens(Nothing)

            ElseIf m_oAuthKeyService.OAuthResponse.HasExpired Then
                m_oAuthKeyService.OAuthResponse = oAuth.RefreshTokens(m_oAuthKeyService.OAuthResponse)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private _Company As Company
    Property Company As Company
        Get
            Return _Company
        End Get
        Set(value As Company)
            _Company = value
        End Set
    End Property

    Private _SiteID As Int64

    Property SiteID As Int64
        Get
            Return _SiteID
        End Get
        Set(value As Int64)
            _SiteID = value
        End Set
    End Property

    ''' <summary>
    ''' Only records the site ID used in purchase-order URLs; nothing is opened or checked against
    ''' the server.
    ''' </summary>
    Public Sub OpenSiteFile(lngSiteID As Long)
        SiteID = lngSiteID

    End Sub

    ''' <summary>
    ''' Retrieve the authenticated company
    ''' </summary>
    ''' <returns>Kounta Company type.</returns>
    Public Function GetAuthenticatedCompany() As Company
        Try
            Dim oAuth As New clsOAuth2(m_acConfig)
            Dim strUrl As String = m_acConfig.APIURL & "/companies/me.json"
            ' Needs ConnectToKounta to have run first, because m_oAuthKeyService is Nothing until
            ' then.
            Dim strJson As String = oAuth.GetRequest(strUrl, m_oAuthKeyService.OAuthResponse.AccessToken)
            Dim objCompany As Company = JsonConvert.DeserializeObject(Of Company)(strJson)
            ' The result is cached because GetPurchaseOrders and GetPurchaseOrderDetails read
            ' Company.ID and Company.TimeZone from it.
            Company = objCompany
            Return objCompany
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the authenticated sites for a company
    ''' </summary>
    ''' <returns>Sites available to user based on roll permissions</returns>
    Public Function GetAuthenticatedSite(lngCompanyID As Long) As List(Of Site)
        Try
            Dim oAuth As New clsOAuth2(m_acConfig)
            ' Uses the company ID passed in rather than the cached Company, so it can run before
            ' GetAuthenticatedCompany; SiteID is not set from the result.
            Dim strUrl As String = m_acConfig.APIURL & "/companies/" & lngCompanyID.ToString & "/staff/me/sites.json"

            Dim strJson As String = oAuth.GetRequest(strUrl, m_oAuthKeyService.OAuthResponse.AccessToken)
            Return JsonConvert.DeserializeObject(Of List(Of Site))(strJson)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetPurchaseOrders(dateFrom As Date, Optional dateTo As Date? = Nothing) As List(Of PurchaseOrder)
        Try
            Dim oAuth As New clsOAuth2(m_acConfig)
            ' The local date text gets the company's offset text appended, is parsed back as a
            ' time with that offset, and is converted to UTC. For example, 09:00 with offset
            ' "+10:00" becomes 23:00 of the previous day. Company must already be set, or this
            ' line throws.
            dateFrom = Date.Parse(dateFrom.ToString & Company.TimeZone.OffSet).ToUniversalTime
            ' The T in the format is a literal separator, and the invariant culture keeps the
            ' digits and separators fixed whatever the machine culture; this lower bound is sent
            ' as created_gte.
            Dim strUrl As String = m_acConfig.APIURL & "/companies/" & Company.ID & "/sites/" & SiteID & "/purchase_orders.json?created_gte=" & dateFrom.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            ' Without dateTo no created_lte is added, so the query has only a lower bound; dateTo
            ' gets the same offset-to-UTC conversion as dateFrom.
            If dateTo.HasValue Then
                dateTo = Date.Parse(dateTo.Value.ToString & Company.TimeZone.OffSet).ToUniversalTime
                strUrl &= "&created_lte=" & dateTo.Value.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            End If

            Dim strJson As String = oAuth.GetRequest(strUrl, m_oAuthKeyService.OAuthResponse.AccessToken)
            Return JsonConvert.DeserializeObject(Of List(Of PurchaseOrder))(strJson)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fetches one purchase order by its ID under the current Company and SiteID, so both must be
    ''' set first just as for GetPurchaseOrders.
    ''' </summary>
    Public Function GetPurchaseOrderDetails(lngPurchaseOrderID As Int64) As PurchaseOrder
        Try
            Dim oAuth As New clsOAuth2(m_acConfig)
            Dim strUrl As String = m_acConfig.APIURL & "/companies/" & Company.ID & "/sites/" & SiteID & "/purchase_orders/" & lngPurchaseOrderID.ToString & ".json"

            Dim strJson As String = oAuth.GetRequest(strUrl, m_oAuthKeyService.OAuthResponse.AccessToken)
            Return JsonConvert.DeserializeObject(Of PurchaseOrder)(strJson)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
    Public Class Tax

        <JsonProperty("id")>
        Public Property ID As Int64

        <JsonProperty("name")>
        Public Property Name As String

        <JsonProperty("rate")>
        Public Property Rate As Decimal
    End Class

    Public Class Product
        <JsonProperty("id")>
        Public Property ID As Int64
        <JsonProperty("name")>
        Public Property Name As String
    End Class

    ''' <summary>
    ''' One purchase order line; per-unit and line totals are taken exactly as sent and are never
    ''' recomputed here.
    ''' </summary>
    Public Class PurchaseOrderLine
        <JsonProperty("number")>
        Public Property LineNumber As Int64

        <JsonProperty("product")>
        Public Property Product As Product

        <JsonProperty("taxes")>
        Public Property Taxes As List(Of Tax)

        <JsonProperty("format")>
        Public Property Format As String

        <JsonProperty("quantity")>
        Public Property Quantity As Decimal

        <JsonProperty("unit_price_ex_tax")>
        Public Property UnitPriceExTax As Decimal

        <JsonProperty("unit_tax")>
        Public Property UnitTax As Decimal

        <JsonProperty("line_total_ex_tax")>
        Public Property LineTotalExTax As Decimal

        <JsonProperty("line_total_tax")>
        Public Property LineTotalTax As Decimal

    End Class

    Public Class Site

        Public Sub New()

        End Sub

        <JsonProperty("id")>
        Public Property ID As Int64

        ''' <summary>
        ''' A JSON site_id is routed by the setter into ID, so a site given with either id or
        ''' site_id ends up with its number in ID.
        ''' </summary>
        <JsonProperty("site_id")>
        Public Property SiteID As Int64
            Get
                Return 0
            End Get
            Set(value As Int64)
                ID = value
            End Set
        End Property
        <JsonProperty("name")>
        Public Property Name As String

        <JsonProperty("code")>
        Public Property Code As String


    End Class

    Public Class Company
        <JsonProperty("id")>
        Public Property ID As Int64
        <JsonProperty("name")>
        Public Property Name As String
        <JsonProperty("timezone")>
        Public Property TimeZone As TimeZone
    End Class

    Public Class Supplier
        ''' <summary>
        ''' Supplier JSON carries its key as supplier_id, which is read into ID.
        ''' </summary>
        <JsonProperty("supplier_id")>
        Public Property ID As Int64

        <JsonProperty("name")>
        Public Property Name As String

        <JsonProperty("email")>
        Public Property Email As String

    End Class

    Public Class PurchaseOrder
        <JsonProperty("id")>
        Public Property ID As Int64

        <JsonProperty("purchase_number")>
        Public Property PurchaseNumber As String

        <JsonProperty("site_id")>
        Public Property SiteID As Int64

        ''' <summary>
        ''' A nested site object is reduced to its ID, which is stored in SiteID; the getter returns
        ''' Nothing, so the object itself is not kept.
        ''' </summary>
        <JsonProperty("site")>
        Public Property Site As Site
            Get
                Return Nothing
            End Get
            Set(value As Site)
                SiteID = value.ID
            End Set
        End Property

        <JsonProperty("status")>
        Public Property Status As String

        <JsonProperty("supplier_id")>
        Public Property SupplierID As Int64

        ''' <summary>
        ''' A nested supplier object is reduced to its ID in SupplierID; the getter returns Nothing,
        ''' so only that number survives deserialization.
        ''' </summary>
        <JsonProperty("supplier")>
        Public Property Supplier As Supplier
            Get
                Return Nothing
            End Get
            Set(value As Supplier)
                SupplierID = value.ID
            End Set
        End Property

        <JsonProperty("supplier_invoice_number")>
        Public Property SupplierInvoiceNumber As String

        <JsonProperty("notes")>
        Public Property Notes As String

        <JsonProperty("total")>
        Public Property Total As Decimal
        <JsonProperty("total_tax")>
        Public Property TotalTax As Decimal

        <JsonProperty("lines")>
        Public Property PurchaseOrderLines As List(Of PurchaseOrderLine)

        ''' <summary>
        ''' The timestamps are nullable, so absent or null values deserialize as Nothing instead of
        ''' failing.
        ''' </summary>
        <JsonProperty("created_at")>
        Public Property CreatedAt As Nullable(Of DateTime)

        <JsonProperty("updated_at")>
        Public Property UpdatedAt As Nullable(Of DateTime)

        <JsonProperty("placed_at")>
        Public Property PlacedAt As Nullable(Of DateTime)
        <JsonProperty("received_at")>
        Public Property ReceivedAt As Nullable(Of DateTime)
        <JsonProperty("delivered_at")>
        Public Property DeliveredAt As Nullable(Of DateTime)

    End Class

    Public Class TimeZone
        Public Sub New()

        End Sub
        ''' <summary>
        ''' GetPurchaseOrders appends this text directly after a date string before Date.Parse, so
        ''' it must be in a form that parse accepts, such as "+10:00".
        ''' </summary>
        <JsonProperty("offset")>
        Public Property OffSet As String
        <JsonProperty("name")>
        Public Property Name As String

    End Class
End Namespace
