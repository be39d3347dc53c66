' Imports work orders from CSV files placed in a monitoring folder into the database. The
' constructor calls LoadConfiguration, which reads the folder paths and the auto tax flag from
' g_AppSettings and runs CheckDirectory on the three folders; ImportWO depends on those paths. For
' each file, ImportWO creates one order for the file's customer, optionally with a new ship-to,
' adds one order entry per row whose item code is found, optionally writes totals and tax, then
' copies the file to the processed or error folder and deletes it. Failures from all files are
' gathered into one logged message. Two email helpers build HTML bodies from Shared template
' fields.
Imports System.IO
Imports Valtatia.Logging

Public Class clsEDIFileImportingHelper

    Private m_strRootFolder As String = ""
    Private m_strMonitoringFolder As String = ""
    Private m_strProcessedFolder As String = ""
    Private m_strErrorFolder As String = ""

#Region "Email Configs"

    ''' <summary>
    ''' Shared SMTP settings, passed unchanged to clsEmail.SendEmail by both email helpers.
    ''' </summary>
    Private Shared m_strSMTPServer As String = ""
    Private Shared m_strSMTPPort As String = ""
    ''' <summary>
    ''' Nullable, so it starts as Nothing rather than False and is passed to SendEmail as is.
    ''' </summary>
    Private Shared m_blnUseSSL As Boolean?
    Private Shared m_strSMTPUser As String = ""
    Private Shared m_strSMTPPass As String = ""
    Private Shared m_strEmailFrom As String = ""
    Private Shared m_strEmailMethod As String = ""
    Private Shared m_strChilkatCode As String = ""
    Private Shared m_strSMTPEnableStartTLS As String = ""

    ' Email Failed Import
    Private Shared m_strEmailToImportFailed As String = ""
    Private Shared m_strEmailSubjectImportFailed As String = ""
    Private Shared m_blnIsHTMLBody As Boolean?
    Private Shared m_strEmailBodyImportFailed As String = ""

    ' Email Success Import
    Private Shared m_strEmailToImportSuccess As String = ""
    Private Shared m_strEmailSubjectImportSuccess As String = ""
    Private Shared m_strEmailBodyImportSuccess As String = ""
#End Region

    ''' <summary>
    ''' When True, ImportWO writes the summed Total, Tax and Taxable flag back to each order;
    ''' LoadConfiguration overwrites this default from settings.
    ''' </summary>
    Private m_blnEDIAutoCalculateTax As Boolean = True

    Private Sub LoadConfiguration()
        ' Checking Folder Structure
        m_blnEDIAutoCalculateTax = g_AppSettings.EDIAutoCalculateTax
        m_strRootFolder = g_AppSettings.EDIRootFolder
        m_strMonitoringFolder = g_AppSettings.EDIMonitoringFolder
        m_strProcessedFolder = g_AppSettings.EDIProcessedFolder
        m_strErrorFolder = g_AppSettings.EDIErrorFolder

        ' Each configured folder is resolved against EDIRootFolder, so the fields then hold the
        ' full paths that ImportWO lists and copies into.
        m_strMonitoringFolder = Valtatia.RMHUtility.clsMethods.GetCompleteFolderPath(m_strRootFolder, "", m_strMonitoringFolder)
        m_strProcessedFolder = Valtatia.RMHUtility.clsMethods.GetCompleteFolderPath(m_strRootFolder, "", m_strProcessedFolder)
        m_strErrorFolder = Valtatia.RMHUtility.clsMethods.GetCompleteFolderPath(m_strRootFolder, "", m_strErrorFolder)

        Valtatia.RMHUtility.clsMethods.CheckDirectory(m_strMonitoringFolder, True)
        Valtatia.RMHUtility.clsMethods.CheckDirectory(m_strProcessedFolder, True)
        Valtatia.RMHUtility.clsMethods.CheckDirectory(m_strErrorFolder, True)
    End Sub

    ''' <summary>
    ''' Sends only when both the message and the success recipient list are non-empty; any
    ''' exception, including one from SendEmail, is caught and discarded, so the caller is never
    ''' interrupted by a mail failure.
    ''' </summary>
    Private Sub SendImportSuccessEmail(strSuccessMessage As String)
        Try
            If strSuccessMessage.Trim.Length > 0 AndAlso m_strEmailToImportSuccess.Trim.Length > 0 Then
                ' Line breaks become <br> so the message keeps its lines inside the HTML body.
                strSuccessMessage = strSuccessMessage.Replace(vbCrLf, "<br>").Replace(vbCrLf, "<br>")
                Dim strBody_COLOR As String = ""
                ' Body layout: a green bar, two breaks, then the success template with
                ' [SuccessMessage] filled in and [CR][LF] tokens turned into newlines, then two
                ' breaks and the time as dd/MM/yyyy HH:mm:ss. Example: template "Done:
                ' [SuccessMessage]" with message "A" gives the bar, breaks, "Done: A", breaks and
                ' the time.
                strBody_COLOR &= "<div style='background-color: #008000; width:200px; height: 30px'>&nbsp;</div>"
                strBody_COLOR &= "<br><br>"
                strBody_COLOR &= m_strEmailBodyImportSuccess
                strBody_COLOR = strBody_COLOR.Replace("[SuccessMessage]", strSuccessMessage)
                strBody_COLOR = strBody_COLOR.Replace("[CR][LF]", vbNewLine)
                If strBody_COLOR.Trim.Length = 0 Then
                    strBody_COLOR = strSuccessMessage
                End If

                strBody_COLOR &= "<br><br>"
                strBody_COLOR &= DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")

                Valtatia.RMHUtility.clsEmail.SendEmail(m_strSMTPServer, m_strSMTPPort, m_blnUseSSL, m_strSMTPUser, m_strSMTPPass, m_strEmailFrom, m_strEmailToImportSuccess, m_strEmailSubjectImportSuccess, strBody_COLOR, m_strEmailMethod, True, Nothing, "", "")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the same layout as the success email but with a red bar and the [ErrorMessage] token;
    ''' unlike it, there is no Try and no recipient check, so a send failure reaches the caller.
    ''' </summary>
    Private Sub SendImportErrorEmail(strErrorMessage As String)
        If strErrorMessage.Trim.Length > 0 Then
            strErrorMessage = strErrorMessage.Replace(vbCrLf, "<br>").Replace(vbCrLf, "<br>")
            Dim strBody_COLOR As String = ""
            strBody_COLOR &= "<div style='background-color: #ff0000; width:200px; height: 30px'>&nbsp;</div>"
            strBody_COLOR &= "<br><br>"
            strBody_COLOR &= m_strEmailBodyImportFailed
            strBody_COLOR = strBody_COLOR.Replace("[ErrorMessage]", strErrorMessage)
            strBody_COLOR = strBody_COLOR.Replace("[CR][LF]", vbNewLine)
            If strBody_COLOR.Trim.Length = 0 Then
                strBody_COLOR = strErrorMessage
            End If

            strBody_COLOR &= "<br><br>"
            strBody_COLOR &= DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")

            Valtatia.RMHUtility.clsEmail.SendEmail(m_strSMTPServer,
                                                  m_strSMTPPort,
                                                  m_blnUseSSL,
                                                  m_strSMTPUser,
                                                  m_strSMTPPass,
                                                  m_strEmailFrom,
                                                  m_strEmailToImportFailed,
                                                  m_strEmailSubjectImportFailed,
                                                  strBody_COLOR,
                                                  m_strEmailMethod,
                                                  True,
                                                  Nothing,
                                                  "",
                                                  ""
            )
        End If
    End Sub

    Sub New()
        LoadConfiguration()
    End Sub

    ''' <summary>
    ''' Each file succeeds or fails on its own inside the inner Try, so one bad file does not stop
    ''' the others.
    ''' </summary>
    Public Sub ImportWO()
        Dim strErrorText As String = ""
        Try
            ' Running counters number the entries in the success and failure texts.
            Dim dblTotalFail As Integer = 0
            Dim dblTotalSuccess As Integer = 0
            Dim strSaleOrderNO As String = ""

            ' Only the top folder is scanned, and files are handled in the order GetFiles returns
            ' them.
            For Each strFile As String In System.IO.Directory.GetFiles(m_strMonitoringFolder, "*.csv", SearchOption.TopDirectoryOnly)
                Dim fiFileInfo As FileInfo = New FileInfo(strFile)
                Dim strFileName As String = fiFileInfo.Name.Trim.ToLower

                Try

                    Dim strSO_CustOrder As String = ""
                    Dim dblOrder_ID As Integer = -1
                    Dim strCompanyName As String = ""
                    ' One timestamp per file serves as the order and entry date; dtNowPlus2Years
                    ' lies 760 days after it and goes to InsertOrder.
                    Dim dtNow As DateTime = DateTime.Now
                    Dim dtNowPlus2Years As DateTime = dtNow.AddDays(760)
                    Dim intDayOfTheMonth As String = 2

                    Dim blnSO_Taxable As Boolean = False

                    ' Sums cover only rows whose item was found, and reach the order only when
                    ' auto tax is on.
                    Dim dblTotalValue As Decimal = 0
                    Dim dblTotalTax As Decimal = 0

                    ' Here we must read specific column from csv file
                    ' That's why we need to read the csv file to datatable
                    Dim dt As DataTable = Valtatia.RMHUtility.clsMethods.ReadTextFileToDataTable(strFile, "WO", True)
                    ' The file's writes and item look-ups share one connection and transaction: a failure
                    ' before the Commit leaves none of its rows behind, as closing the connection rolls back.
                    Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                        scConnection.Open()
                        Dim stTransaction As SqlClient.SqlTransaction = scConnection.BeginTransaction()
                        ' A file with no data rows never creates an order, yet its empty
                        ' transaction commits and the file is counted as a success.
                        For iRow As Integer = 0 To dt.Rows.Count - 1
                            Dim drData As DataRow = dt.Rows(iRow)

                            ' The same value is passed as the VAT rate to the ship-to, order and
                            ' entry inserts.
                            Dim iVATRate As Integer = 1

                            ' Concatenating with an empty string turns DBNull into an empty
                            ' string; a column missing from the CSV throws and fails the whole
                            ' file.
                            Dim strSO_CustomerID As String = drData("CustCode") & ""
                            Dim strSO_Address As String = drData("Address") & ""
                            Dim strSOD_ItemLookupCode As String = ""
                            ' Code and Description are assigned without that concatenation, so a
                            ' null value there throws InvalidCastException and fails the file.
                            strSOD_ItemLookupCode = drData("Code")

                            Dim strSOD_itemDescription1 As String = drData("Description")
                            Dim dblSOD_quantity As Decimal = Valtatia.RMHUtility.clsMethods.ParseDecimal(drData("Qty"), -1)
                            Dim dblSOD_Price As Decimal = Valtatia.RMHUtility.clsMethods.ParseDecimal(drData("Price"), 2)

                            ' Adding Import Ship To 20250325
                            Dim strShipToName As String = ""
                            Dim strShipToCompany As String = ""
                            Dim strShipToAddress As String = ""
                            Dim strShipToCity As String = ""
                            Dim strShipToState As String = ""
                            ' Ship-to columns are optional: they are read only when dbo_ShipToName
                            ' exists, and if a later one is missing the Try stops there, keeping
                            ' earlier values and leaving the rest empty.
                            If dt.Columns.Contains("dbo_ShipToName") Then
                                Try
                                    strShipToName = drData("dbo_ShipToName") & ""
                                    strShipToCompany = drData("dbo_ShipToCompany") & ""
                                    strShipToAddress = drData("dbo_ShipToAddress") & ""
                                    strShipToCity = drData("dbo_ShipToCity") & ""
                                    strShipToState = drData("dbo_ShipToState") & ""
                                Catch ex As Exception

                                End Try
                            End If

                            ' Read on every row, so the success message reports the last row's
                            ' CustOrder while the order itself stores the first row's.
                            strSO_CustOrder = drData("CustOrder") & ""

                            ' Customer lookup and order creation run only for the first row, so the
                            ' customer code on later rows is ignored. If the customer is not found,
                            ' the file fails and is copied to the error folder.
                            If iRow = 0 Then
                                ' Must Verify if the Customer exists
                                Dim dtCustomer As DataTable = clsDbCustomer.GetDataTable({New SqlClient.SqlParameter("@AccountNumber", strSO_CustomerID)})
                                ' The customer lookup is not given the file's connection or
                                ' transaction; if several customers match, the first one's ID and
                                ' Company are used.
                                If dtCustomer.Rows.Count > 0 Then
                                    ' Zero goes to InsertOrder as the ship-to ID when no ship-to
                                    ' name is given.
                                    Dim iShipToID As Integer = 0
                                    Dim iCustomerID As Integer = dtCustomer.Rows(0)("ID")
                                    strCompanyName = dtCustomer.Rows(0)("Company")
                                    ' check if ship to name is not empty then we will save Ship To Name
                                    If strShipToName.Length > 0 Then
                                        ' The ship-to row is inserted in the file's transaction
                                        ' and its returned ID is linked to the order, so both roll
                                        ' back together.
                                        iShipToID = clsDbShipTo.Insert(scConnection, stTransaction, strShipToAddress,
                                                                       "",
                                                                       strShipToCity,
                                                                       strShipToCompany,
                                                                       "",
                                                                       iCustomerID,
                                                                       0,
                                                                       DateTime.Now,
                                                                       strShipToName,
                                                                       strShipToState,
                                                                       iVATRate,
                                                                       "",
                                                                       "",
                                                                       "",
                                                                       "",
                                                                       Guid.NewGuid())

                                    End If

                                    ' The returned ID gates the rest: entries are added, and
                                    ' totals written, only while it is above zero.
                                    dblOrder_ID = clsDbOrder.InsertOrder(scConnection, stTransaction, iVATRate,
                                                               False,
                                                               dtNow,
                                                               intDayOfTheMonth,
                                                               strSO_Address,
                                                               iCustomerID,
                                                               iShipToID,
                                                               False,
                                                               0,
                                                               0,
                                                               0,
                                                               dtNow,
                                                               dtNowPlus2Years,
                                                               blnSO_Taxable,
                                                               0,
                                                               strSO_CustOrder,
                                                               0,
                                                                False, 0, "", "", 0,
                                                               0, 0, 0, 0, 0, 0,
                                                               Guid.NewGuid())
                                Else
                                    ' Thrown on the first row before any insert, so the file fails
                                    ' with this message.
                                    Throw New Exception("Customer not found: " & strSO_CustomerID)
                                End If
                            End If

                            If dblOrder_ID > 0 Then
                                ' Looking for the ItemLookupCode
                                Dim drItem As DataTable = clsDbItem.GetDataTable(scConnection, stTransaction, {New SqlClient.SqlParameter("@ItemLookupCode", strSOD_ItemLookupCode)})

                                ' A code with no matching item skips the row silently, adding no
                                ' entry and nothing to the totals.
                                If drItem.Rows.Count > 0 Then
                                    Dim drData_Item As DataRow = drItem.Rows(0)
                                    ' Cost, list price and description come from the item record,
                                    ' while the entry's sale price and quantity come from the CSV.
                                    Dim iItemCode As Integer = CType(drData_Item("ID"), Integer)
                                    Dim strDescription As String = CType(drData_Item("Description"), String)
                                    Dim dblCost As Decimal = drData_Item("Cost")
                                    Dim dblPrice As Decimal = drData_Item("Price")
                                    Dim iDiscount As Integer = 0

                                    Dim bItemIsTaxable As Boolean = drData_Item("Taxable")
                                    Dim dblDiscountRate As Decimal = 0
                                    Dim strColor As String = ""
                                    ' Example: Price 5.50 and Qty 4 give a line total of 22.00;
                                    ' for a taxable item, dblTax is ParseDecimal of 22.00 / 11,
                                    ' that is 2.
                                    Dim dblTotal_Exc As Decimal = dblSOD_Price * dblSOD_quantity
                                    Dim dblTax As Decimal = 0

                                    ' A single taxable item is enough to mark the whole order
                                    ' taxable.
                                    If bItemIsTaxable Then
                                        blnSO_Taxable = True
                                        dblTax = Valtatia.RMHUtility.clsMethods.ParseDecimal(dblTotal_Exc / 11, 2)
                                    End If

                                    ' Insert Sales Order Detail
                                    clsDbOrderEntry.Insert(scConnection, stTransaction, dblCost,
                                                                 iVATRate,
                                                                 dblOrder_ID,
                                                                 iItemCode,
                                                                 dblPrice,
                                                                 iDiscount,
                                                                 dblSOD_Price,
                                                                 dblSOD_quantity,
                                                                 0,
                                                                 bItemIsTaxable,
                                                                 0,
                                                                 strDescription,
                                                                 dblDiscountRate,
                                                                 dtNow,
                                                                 strColor,
                                                                 0,
                                                                 0,
                                                                 0,
                                                                 dtNow,
                                                                 False, 0,
                                                                 Guid.NewGuid())

                                    dblTotalValue += dblTotal_Exc
                                    dblTotalTax += dblTax

                                End If

                            End If
                        Next

                        ' Three separate updates write Total, Tax and Taxable inside the
                        ' transaction; with auto tax off the order keeps the values set at insert.
                        If dblOrder_ID > 0 And m_blnEDIAutoCalculateTax Then
                            clsDbOrder.Update(scConnection, stTransaction, dblOrder_ID, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@Total", dblTotalValue)})
                            clsDbOrder.Update(scConnection, stTransaction, dblOrder_ID, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@Tax", dblTotalTax)})
                            clsDbOrder.Update(scConnection, stTransaction, dblOrder_ID, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@Taxable", blnSO_Taxable)})
                        End If
                        ' The counters, message and copy that follow run only after this commit
                        ' succeeds.
                        stTransaction.Commit()
                    End Using

                    dblTotalSuccess += 1
                    ' Example: the second successful file "a.csv" for company X and order PO1 adds
                    ' a line break, "2. *****a.csv': ", a line break, then "Customer: X -  Order
                    ' Number: PO1".
                    Dim strSuccessInfoText As String = vbCrLf & dblTotalSuccess.ToString & ". *****" & fiFileInfo.Name & "': " & vbCrLf
                    strSuccessInfoText &= "Customer: " & strCompanyName & " -  Order Number: " & strSO_CustOrder

                    strSaleOrderNO &= strSuccessInfoText & vbCrLf

                    Dim strNewFile As String = System.IO.Path.Combine(m_strProcessedFolder, fiFileInfo.Name)
                    ' Overwrite is True, so an earlier file of the same name in the processed
                    ' folder is replaced.
                    File.Copy(strFile, strNewFile, True)

                Catch ex As Exception
                    dblTotalFail += 1
                    ' Uses the same numbered format as the success entry, followed by the
                    ' exception message with trailing line breaks removed.
                    Dim strErrorInfoText As String = vbCrLf & dblTotalFail.ToString & ". *****" & fiFileInfo.Name & "': " & vbCrLf
                    strErrorInfoText &= ex.Message.Trim.TrimEnd(vbCrLf).TrimEnd(vbCr)
                    strErrorText &= strErrorInfoText & vbCrLf

                    Dim strNewFile As String = System.IO.Path.Combine(m_strErrorFolder, fiFileInfo.Name)
                    Try
                        File.Copy(strFile, strNewFile, True)
                    Catch exCopy As Exception
                        strErrorText &= exCopy.Message & vbCrLf
                        ' Skipping the delete leaves the file in the monitoring folder, so the
                        ' next ImportWO run picks it up again.
                        Continue For
                    End Try
                End Try

                ' The delete runs after either branch. If File.Copy throws inside the catch
                ' branch, the error is recorded and the file is left in place.
                Valtatia.RMHUtility.clsMethods.DeleteFile(strFile, 3)
            Next

            strSaleOrderNO = strSaleOrderNO.TrimEnd(vbCrLf).TrimEnd(vbCr)

            strErrorText = strErrorText.TrimEnd(vbCrLf).TrimEnd(vbCr)
            If strErrorText.Length > 0 Then
                ' Failures from all files go out as one logged error; successes are not logged.
                Log.LogError(strErrorText)
            End If
        Catch ex As Exception
            ' Errors outside the per-file handler, such as failing to list the folder, end the run
            ' and are logged with any failures already collected.
            Dim strErrorMessage As String = ex.Message
            Log.LogError((strErrorText & vbCrLf & strErrorMessage).Trim)

        End Try

    End Sub

End Class
