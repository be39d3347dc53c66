' Holds Sage Intacct sign-in values as plain strings that start empty rather than Nothing, and
' defines small record shapes for sales documents, vendors, items and customers. Their XmlRoot
' attributes name the uppercase element each class is read from or written to with XmlSerializer.
Namespace SageIntacct
    Public Class clsSageIntacctCredential
        Public Property SenderID As String = ""
        Public Property SenderPassword As String = ""
        Public Property CompanyID As String = ""
        Public Property EntityID As String = ""
        Public Property UserID As String = ""
        Public Property UserPassword As String = ""
    End Class

    ''' <summary>
    ''' XmlSerializer maps each public property to a child element with the same name, and XML names
    ''' are case-sensitive, so the property spelling decides which element fills it.
    ''' </summary>
    <Serializable>
    <Xml.Serialization.XmlRoot(ElementName:="SODOCUMENT")>
    Public Class SODocument
        Public Property RECORDNO As Integer
        Public Property DOCNO As String
        Public Property DOCID As String
    End Class

    <Serializable>
    <Xml.Serialization.XmlRoot(ElementName:="VENDOR")>
    Public Class Vendor
        Public Property RecordNo As Integer
        Public Property VendorId As String
        Public Property Name As String
    End Class

    <Serializable>
    <Xml.Serialization.XmlRoot(ElementName:="ITEM")>
    Public Class Item
        Public Property RecordNo As Integer
        Public Property ItemID As String
        Public Property Name As String
    End Class

    <Serializable>
    <Xml.Serialization.XmlRoot(ElementName:="CUSTOMER")>
    Public Class Customer
        Public Property RecordNo As Integer
        Public Property CustomerId As String
        Public Property Name As String
    End Class

End Namespace
