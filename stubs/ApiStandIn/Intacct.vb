' Stand-in, not the real Intacct gateway: XML API requests posted to /ia/xml/xmlgw.phtml. The
' first request of a sender id sets the sender password, the first login of a user in a company
' sets the user password; companies keep their own records. Functions: create (CUSTOMER, VENDOR,
' ITEM records), readByQuery (FIELD = 'value' [AND ...], paged by pagesize with a resultId),
' readMore, readByName (by the object's id field), create_sotransaction and create_potransaction
' (customer/vendor and items must exist; they make SODOCUMENT/PODOCUMENT and their ...ENTRY lines).
' Fields come back under the names the request gives; a failing function gives its error block.
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Public Class IntacctStandIn
    Implements IRouteHandler

    Private Class Company
        Public Users As New Dictionary(Of String, String)
        Public Records As New Dictionary(Of String, List(Of XElement))(StringComparer.OrdinalIgnoreCase)
        Public Pending As New Dictionary(Of String, Tuple(Of String, List(Of XElement), List(Of String), Integer)) ' resultId -> object, rest, fields, page size
        Public NextRecordNo As Integer = 1
        Function Table(strObject As String) As List(Of XElement)
            If Not Records.ContainsKey(strObject) Then Records(strObject) = New List(Of XElement)
            Return Records(strObject)
        End Function
    End Class

    Private Shared ReadOnly s_idFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"CUSTOMER", "CUSTOMERID"}, {"VENDOR", "VENDORID"}, {"ITEM", "ITEMID"}, {"SODOCUMENT", "DOCID"}, {"PODOCUMENT", "DOCID"}}
    Private ReadOnly m_senders As New Dictionary(Of String, String)
    Private ReadOnly m_companies As New Dictionary(Of String, Company)

    Private Class IntacctError
        Inherits Exception
        Public ReadOnly Number As String
        Public Sub New(strNumber As String, strMessage As String)
            MyBase.New(strMessage)
            Number = strNumber
        End Sub
    End Class

    Private Shared Function ErrorBlock(strNumber As String, strMessage As String) As XElement
        Return New XElement("errormessage", New XElement("error", New XElement("errorno", strNumber),
            New XElement("description"), New XElement("description2", strMessage), New XElement("correction")))
    End Function

    Public Function TryHandle(req As StandInRequest, resp As HttpListenerResponse) As Boolean Implements IRouteHandler.TryHandle
        If req.Method <> "POST" OrElse req.Path <> "/ia/xml/xmlgw.phtml" Then Return False
        Dim xRequest = XDocument.Parse(req.Body).Root
        Dim xCtl = xRequest.Element("control")
        Dim strSender = xCtl?.Element("senderid")?.Value, strSenderPassword = xCtl?.Element("password")?.Value
        Dim xControlReply As New XElement("control", New XElement("senderid", strSender), New XElement("controlid", xCtl?.Element("controlid")?.Value),
            New XElement("uniqueid", "false"), New XElement("dtdversion", "3.0"))
        If Not String.IsNullOrEmpty(strSender) AndAlso Not String.IsNullOrEmpty(strSenderPassword) AndAlso Not m_senders.ContainsKey(strSender) Then m_senders(strSender) = strSenderPassword
        If String.IsNullOrEmpty(strSender) OrElse m_senders.GetValueOrDefault(strSender) <> strSenderPassword Then
            xControlReply.AddFirst(New XElement("status", "failure"))
            Reply(resp, 200, New XElement("response", xControlReply, ErrorBlock("XL03000006", "Incorrect Intacct XML Partner ID or password.")).ToString(), "application/xml")
            Return True
        End If
        xControlReply.AddFirst(New XElement("status", "success"))
        Dim xOperation = xRequest.Element("operation")
        Dim xLogin = xOperation?.Element("authentication")?.Element("login")
        Dim strUser = xLogin?.Element("userid")?.Value, strCompany = xLogin?.Element("companyid")?.Value, strPassword = xLogin?.Element("password")?.Value
        Dim xAuthReply As New XElement("authentication", New XElement("userid", strUser), New XElement("companyid", strCompany))
        If Not String.IsNullOrEmpty(strCompany) AndAlso Not m_companies.ContainsKey(strCompany) Then m_companies(strCompany) = New Company
        Dim objCompany = If(String.IsNullOrEmpty(strCompany), Nothing, m_companies(strCompany))
        If objCompany IsNot Nothing AndAlso Not String.IsNullOrEmpty(strUser) AndAlso Not String.IsNullOrEmpty(strPassword) AndAlso Not objCompany.Users.ContainsKey(strUser) Then objCompany.Users(strUser) = strPassword
        If objCompany Is Nothing OrElse String.IsNullOrEmpty(strUser) OrElse objCompany.Users.GetValueOrDefault(strUser) <> strPassword Then
            xAuthReply.AddFirst(New XElement("status", "failure"))
            Reply(resp, 200, New XElement("response", xControlReply, New XElement("operation", xAuthReply,
                ErrorBlock("XL03000006", "Sign-in information is incorrect"))).ToString(), "application/xml")
            Return True
        End If
        xAuthReply.AddFirst(New XElement("status", "success"))
        Dim xOperationReply As New XElement("operation", xAuthReply)
        For Each xFunction In xOperation.Element("content").Elements("function")
            Dim xCall = xFunction.Elements().First()
            Dim xResult As New XElement("result", New XElement("status", "success"), New XElement("function", xCall.Name.LocalName),
                New XElement("controlid", xFunction.Attribute("controlid")?.Value))
            Try
                xResult.Add(Run(objCompany, xCall))
            Catch ex As IntacctError
                xResult.Element("status").Value = "failure"
                xResult.Add(ErrorBlock(ex.Number, ex.Message))
            End Try
            xOperationReply.Add(xResult)
        Next
        Reply(resp, 200, New XElement("response", xControlReply, xOperationReply).ToString(), "application/xml")
        Return True
    End Function

    Private Function Run(c As Company, x As XElement) As Object
        Select Case x.Name.LocalName
            Case "create"
                Dim keys As New List(Of String)
                For Each xRecord In x.Elements()
                    Dim strObject = xRecord.Name.LocalName.ToUpperInvariant()
                    If Not s_idFields.ContainsKey(strObject) Then Throw New IntacctError("BL34000061", "Object " & strObject & " cannot be created here")
                    Dim strId = Field(xRecord, s_idFields(strObject))
                    If String.IsNullOrEmpty(strId) Then Throw New IntacctError("BL01001973", s_idFields(strObject) & " is required")
                    If c.Table(strObject).Any(Function(r) Field(r, s_idFields(strObject)) = strId) Then Throw New IntacctError("BL01001973", strObject & " " & strId & " already exists")
                    keys.Add(Add(c, strObject, xRecord.Elements()).ToString())
                Next
                ' The create result here is a single key element with the new record numbers
                ' joined by commas. Intacct's own create answers with a data block that holds each
                ' created object and its RECORDNO.
                Return New XElement("key", String.Join(",", keys))
            Case "readByName"
                Dim strObject = x.Element("object").Value
                Dim names = x.Element("keys").Value.Split(","c).Select(Function(s) s.Trim()).ToList()
                Dim strIdField = If(s_idFields.ContainsKey(strObject), s_idFields(strObject), "RECORDNO")
                Dim found = c.Table(strObject).Where(Function(r) names.Contains(Field(r, strIdField))).ToList()
                Return Page(c, strObject, found, FieldList(x), found.Count)
            Case "readByQuery"
                Dim strObject = x.Element("object").Value
                Dim conditions = ParseQuery(x.Element("query")?.Value)
                Dim found = c.Table(strObject).Where(Function(r) conditions.All(Function(k) String.Equals(Field(r, k.Key), k.Value, StringComparison.OrdinalIgnoreCase))).ToList()
                Return Page(c, strObject, found, FieldList(x), CInt(If(x.Element("pagesize")?.Value, "100")))
            Case "readMore"
                Dim strId = x.Element("resultId")?.Value
                If strId Is Nothing OrElse Not c.Pending.ContainsKey(strId) Then Throw New IntacctError("GW0001", "Unknown or finished resultId " & strId)
                Dim pending = c.Pending(strId)
                ' A resultId stays valid here until its last page is read, with no expiry. Intacct
                ' drops a resultId after a period without use.
                c.Pending.Remove(strId)
                Return Page(c, pending.Item1, pending.Item2, pending.Item3, pending.Item4, pending.Item2.Count, strId)
            Case "create_sotransaction", "create_potransaction"
                Dim blnSales = x.Name.LocalName = "create_sotransaction"
                Dim strParty = If(blnSales, "CUSTOMER", "VENDOR"), strPrefix = If(blnSales, "SO", "PO")
                Dim strPartyId = x.Element(If(blnSales, "customerid", "vendorid"))?.Value
                If Not c.Table(strParty).Any(Function(r) Field(r, strParty & "ID") = strPartyId) Then Throw New IntacctError("BL03000018", strParty & " " & strPartyId & " does not exist")
                Dim lines = x.Descendants(If(blnSales, "sotransitem", "potransitem")).ToList()
                If lines.Count = 0 Then Throw New IntacctError("BL03000018", "A transaction needs at least one line")
                For Each xLine In lines
                    If Not c.Table("ITEM").Any(Function(r) Field(r, "ITEMID") = xLine.Element("itemid")?.Value) Then Throw New IntacctError("BL03000018", "ITEM " & xLine.Element("itemid")?.Value & " does not exist")
                Next
                Dim strDocNo = x.Element("documentno")?.Value
                If String.IsNullOrEmpty(strDocNo) Then strDocNo = (c.Table(strPrefix & "DOCUMENT").Count + 1).ToString()
                Dim strDocId = x.Element("transactiontype")?.Value & "-" & strDocNo
                If c.Table(strPrefix & "DOCUMENT").Any(Function(r) Field(r, "DOCID") = strDocId) Then Throw New IntacctError("BL01001973", "Document " & strDocId & " already exists")
                Dim xDate = x.Element("datecreated")
                Dim strDate = If(xDate Is Nothing, "", xDate.Element("month").Value.PadLeft(2, "0"c) & "/" & xDate.Element("day").Value.PadLeft(2, "0"c) & "/" & xDate.Element("year").Value)
                Dim decTotal = lines.Sum(Function(l) CDec(l.Element("quantity").Value) * CDec(l.Element("price").Value))
                Dim intHeader = Add(c, strPrefix & "DOCUMENT", {New XElement("DOCNO", strDocNo), New XElement("DOCID", strDocId),
                    New XElement("DOCPARID", x.Element("transactiontype")?.Value), New XElement("CUSTVENDID", strPartyId),
                    New XElement("WHENCREATED", strDate), New XElement("TOTAL", decTotal)})
                Dim intLine = 0
                For Each xLine In lines
                    intLine += 1
                    Add(c, strPrefix & "DOCUMENTENTRY", {New XElement("DOCHDRNO", intHeader), New XElement("DOCNO", strDocNo), New XElement("DOCID", strDocId),
                        New XElement("LINE_NO", intLine), New XElement("ITEMID", xLine.Element("itemid").Value), New XElement("QUANTITY", xLine.Element("quantity").Value),
                        New XElement("PRICE", xLine.Element("price").Value), New XElement("TOTAL", CDec(xLine.Element("quantity").Value) * CDec(xLine.Element("price").Value))})
                Next
                Return New XElement("key", strDocId)
            Case Else
                Throw New IntacctError("XL03000009", "Function " & x.Name.LocalName & " is not known here")
        End Select
    End Function

    Private Shared Function Add(c As Company, strObject As String, fields As IEnumerable(Of XElement)) As Integer
        Dim intRecordNo = c.NextRecordNo
        c.NextRecordNo += 1
        Dim xRecord As New XElement(strObject, New XElement("RECORDNO", intRecordNo))
        For Each f In fields
            xRecord.Add(New XElement(f.Name.LocalName.ToUpperInvariant(), f.Value))
        Next
        c.Table(strObject).Add(xRecord)
        Return intRecordNo
    End Function

    Private Shared Function Field(xRecord As XElement, strName As String) As String
        Return xRecord.Elements().FirstOrDefault(Function(e) String.Equals(e.Name.LocalName, strName, StringComparison.OrdinalIgnoreCase))?.Value
    End Function

    Private Shared Function FieldList(x As XElement) As List(Of String)
        Dim strFields = If(x.Element("fields")?.Value, "*").Trim()
        Return If(strFields = "*" OrElse strFields = "", Nothing, strFields.Split(","c).Select(Function(s) s.Trim()).ToList())
    End Function

    ''' <summary>FIELD = 'value' conditions joined by AND; \' and \\ escape inside the quotes.</summary>
    Private Shared Function ParseQuery(strQuery As String) As List(Of KeyValuePair(Of String, String))
        Dim result As New List(Of KeyValuePair(Of String, String))
        If String.IsNullOrWhiteSpace(strQuery) Then Return result
        Dim rx As New Regex("\G\s*(\w+)\s*=\s*'((?:\\.|[^'\\])*)'\s*(AND\s+|$)", RegexOptions.IgnoreCase)
        Dim intAt = 0
        Do
            Dim m = rx.Match(strQuery, intAt)
            If Not m.Success Then Throw New IntacctError("XL03000003", "Query not understood at: " & strQuery.Substring(intAt))
            result.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, Regex.Replace(m.Groups(2).Value, "\\(.)", "$1")))
            intAt = m.Index + m.Length
        Loop While intAt < strQuery.Length
        Return result
    End Function

    ''' <summary>The first page of the records as a data block; the rest wait under a resultId for readMore.</summary>
    Private Function Page(c As Company, strObject As String, found As List(Of XElement), fields As List(Of String), intPageSize As Integer,
                          Optional intTotal As Integer = -1, Optional strResultId As String = Nothing) As XElement
        ' A page size below 1 is raised to 1, and no upper limit applies. Intacct limits pagesize
        ' to a fixed maximum.
        Dim pageRecords = found.Take(Math.Max(intPageSize, 1)).ToList()
        Dim rest = found.Skip(pageRecords.Count).ToList()
        Dim xData As New XElement("data", New XAttribute("listtype", strObject), New XAttribute("count", pageRecords.Count),
            New XAttribute("totalcount", If(intTotal < 0, found.Count, intTotal)), New XAttribute("numremaining", rest.Count))
        If rest.Count > 0 Then
            strResultId = If(strResultId, Guid.NewGuid().ToString("N"))
            c.Pending(strResultId) = Tuple.Create(strObject, rest, fields, intPageSize)
            xData.Add(New XAttribute("resultId", strResultId))
        End If
        For Each r In pageRecords
            If fields Is Nothing Then
                xData.Add(New XElement(r))
            Else
                xData.Add(New XElement(r.Name, fields.Select(Function(f) New XElement(f, Field(r, f)))))
            End If
        Next
        Return xData
    End Function
End Class
