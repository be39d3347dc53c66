' Replacement of the Xero SDK's accounting models (not the vendor's code): only the members that 001 and 002 use.
' A collection class names its list _X and maps it to the JSON field X, as the service's replies do.
Imports Newtonsoft.Json

Namespace Model.Accounting
    Public Enum LineAmountTypes
        Exclusive
        Inclusive
        NoTax
    End Enum

    Public Class ValidationError
        Public Property Message As String
    End Class

    Public Class LineItemTracking
        Public Property Name As String
        Public Property [Option] As String
    End Class

    Public Class LineItem
        Public Property Description As String
        Public Property Quantity As Decimal?
        Public Property UnitAmount As Decimal?
        Public Property LineAmount As Decimal?
        Public Property TaxAmount As Decimal?
        Public Property AccountCode As String
        Public Property TaxType As String
        Public Property Tracking As List(Of LineItemTracking)
    End Class

    Public Class Contact
        Public Property ContactID As Guid?
        Public Property Name As String
    End Class

    Public Class Contacts
        <JsonProperty("Contacts")> Public Property _Contacts As List(Of Contact)
    End Class

    Public Class Invoice
        Public Enum TypeEnum
            ACCPAY
            ACCREC
        End Enum
        ''' <summary>
        ''' The real SDK's status enum has more values, such as DELETED, PAID and VOIDED; this stub
        ''' has only these three.
        ''' </summary>
        Public Enum StatusEnum
            DRAFT
            SUBMITTED
            AUTHORISED
        End Enum
        Public Property InvoiceID As Guid?
        Public Property Type As TypeEnum?
        Public Property Contact As Contact
        Public Property LineItems As List(Of LineItem)
        Public Property [Date] As DateTime?
        Public Property DueDate As DateTime?
        Public Property LineAmountTypes As LineAmountTypes?
        Public Property InvoiceNumber As String
        Public Property Reference As String
        Public Property Status As StatusEnum?
        Public Property ValidationErrors As List(Of ValidationError)
    End Class

    Public Class Invoices
        <JsonProperty("Invoices")> Public Property _Invoices As List(Of Invoice)
    End Class

    Public Class CreditNote
        Public Enum TypeEnum
            ACCPAYCREDIT
            ACCRECCREDIT
        End Enum
        Public Property CreditNoteID As Guid?
        Public Property Type As TypeEnum?
        Public Property Contact As Contact
        Public Property LineItems As List(Of LineItem)
        Public Property ValidationErrors As List(Of ValidationError)
    End Class

    Public Class CreditNotes
        <JsonProperty("CreditNotes")> Public Property _CreditNotes As List(Of CreditNote)
    End Class

    Public Class PurchaseOrder
        Public Property PurchaseOrderID As Guid?
        Public Property Contact As Contact
        Public Property LineItems As List(Of LineItem)
        Public Property [Date] As DateTime?
        Public Property ValidationErrors As List(Of ValidationError)
    End Class

    Public Class PurchaseOrders
        <JsonProperty("PurchaseOrders")> Public Property _PurchaseOrders As List(Of PurchaseOrder)
    End Class

    Public Class ManualJournalLine
        Public Property LineAmount As Decimal?
        Public Property AccountCode As String
    End Class

    Public Class ManualJournal
        Public Property ManualJournalID As Guid?
        Public Property Narration As String
        Public Property JournalLines As List(Of ManualJournalLine)
        Public Property ValidationErrors As List(Of ValidationError)
    End Class

    Public Class ManualJournals
        <JsonProperty("ManualJournals")> Public Property _ManualJournals As List(Of ManualJournal)
    End Class

    Public Class Attachment
        Public Property FileName As String
        Public Property ContentLength As Long?
    End Class

    Public Class Attachments
        <JsonProperty("Attachments")> Public Property _Attachments As List(Of Attachment)
    End Class

    Public Class Organisation
        Public Property OrganisationID As Guid?
        Public Property Name As String
    End Class

    Public Class Organisations
        <JsonProperty("Organisations")> Public Property _Organisations As List(Of Organisation)
    End Class

    Public Class TaxRate
        Public Property Name As String
        Public Property TaxType As String
    End Class

    Public Class TaxRates
        <JsonProperty("TaxRates")> Public Property _TaxRates As List(Of TaxRate)
    End Class

    Public Class TrackingOption
        Public Property Name As String
    End Class

    Public Class TrackingCategory
        Public Property TrackingCategoryID As Guid?
        Public Property Name As String
        Public Property Options As List(Of TrackingOption)
    End Class

    Public Class TrackingCategories
        <JsonProperty("TrackingCategories")> Public Property _TrackingCategories As List(Of TrackingCategory)
    End Class

    Public Class TrackingOptions
        <JsonProperty("Options")> Public Property _Options As List(Of TrackingOption)
    End Class

    Public Class Item
        Public Property Name As String
    End Class

    Public Class Items
        <JsonProperty("Items")> Public Property _Items As List(Of Item)
    End Class
End Namespace
