' Plain data classes with no behaviour: each holds public auto-properties only. A Shipment groups
' an import_id, one Common header of shipment-level fields, an Address and an array of Product
' lines. APICredential carries a user id and password, and APIError carries a status, title,
' detail and instance along with an array of _Error name/description pairs.
Namespace ProDoc.Model
''' <summary>
''' Both values are plain strings with no validation or masking.
''' </summary>
Public Class APICredential
    Public Property user_id As String
    Public Property password As String
End Class

Public Class Shipment
    Public Property import_id As String
    Public Property common As Common
    Public Property address As Address
    ''' <summary>
    ''' The empty parentheses are an empty parameter list, so this is one property holding a Product
    ''' array, which stays Nothing until assigned.
    ''' </summary>
    Public Property product() As Product()

End Class

''' <summary>
''' Every field is a String, including dates, amounts and the exchange rate, so nothing here parses
''' or checks their format.
''' </summary>
Public Class Common
    Public Property shipment_number As String
    Public Property customer_code As String
    Public Property invoice_number As String
    Public Property customer_order_no As String
    Public Property eta As String
    Public Property etd As String
    Public Property payment_date As String
    Public Property document_date As String
    Public Property incoterms_code As String
    Public Property exchange_rate As String
    Public Property payment_terms As String
    Public Property currency_code As String
    Public Property vessel As String
    Public Property voyage As String
    Public Property insurance_premium As String
    Public Property freight_amount As String
    Public Property shipping_company_code As String
    Public Property load_port_code As String
    Public Property discharge_port_code As String
    Public Property transhipment_port_code As String
    Public Property final_destination_code As String
    Public Property bol_booking_reference As String
    Public Property bol_mawb As String
    Public Property lc_no As String
    Public Property lc_date As String
    Public Property lc_value As String
    Public Property shipping_marks As String
    Public Property destination_country_code As String
End Class

''' <summary>
''' Has no members, so a Shipment's address carries no data.
''' </summary>
Public Class Address
End Class

Public Class Product
    Public Property product_code As String
    ''' <summary>
    ''' Integer and Single fields read 0 when never set, not Nothing.
    ''' </summary>
    Public Property cartons As Integer
    Public Property carton_unit As String
    Public Property description As String
    Public Property trader_description As String
    Public Property quantity As Integer
    Public Property quantity_unit As String
    Public Property price As Single
    Public Property net_kg As Single
    Public Property gross_kg As Single
    Public Property lot_number As String
    ''' <summary>
    ''' As Object, these dates can hold any value, such as a String or Date, or Nothing.
    ''' </summary>
    Public Property pack_date As Object
    Public Property expiry_date As Object
    Public Property process_date_start As Object
    Public Property user_defined_1 As String
    Public Property user_defined_2 As String
    Public Property health_cert_species As String
    Public Property export_item_code As String
    Public Property supplier_code As String
    Public Property product_state As String
End Class

Public Class APIError
    ''' <summary>
    ''' Like product, this is one property holding an _Error array, Nothing until assigned.
    ''' </summary>
    Public Property errors() As _Error()
    Public Property title As String
    Public Property status As Integer
    Public Property detail As String
    Public Property instance As String

End Class

Public Class _Error
    Public Property name As String
    Public Property description As String

End Class
End Namespace
