' Writes single rows into the POD_ReceiptEntry table over a connection the caller supplies, using
' one parameterised INSERT that always lists the same twenty-three data columns. The methods
' differ in two ways. First, the ID column is either sent explicitly or left for the server to
' generate and then read back with SELECT @@Identity. Second, the values come either as typed
' arguments or from a clsDrPOD_ReceiptEntry row indexed by column name. Overloads that take an
' SqlTransaction enlist every command they run in it, and the rest run with no transaction. No
' method opens, closes or disposes the connection, so the caller owns its lifetime and must pass
' it in already open; any failure other than a thread abort is rethrown as an ApplicationException
' that keeps the original exception as its inner exception.
Option Strict On

Imports System.Data.SqlClient

Partial Friend Class clsDbPOD_ReceiptEntry

#Region "Insert"

    'DESCRIPTION:   This function inserts a new row into the table using
    '               the passed values.  The identity column is passed to
    '               ensure that any rows originating from another database
    '               retain their original identity.
    'PARAMETERS:    scConnection    - The connection to the database
    '               intID           - The row's ID
    '               <other columns> - Other columns in the table
    'RETURNS:       Nothing
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLinkID As Integer, _
                             ByVal intReceiptID As Integer, _
                             ByVal intLineNumber As Integer, _
                             ByVal intEntryType As Integer, _
                             ByVal intEntryID As Integer, _
                             ByVal intItemTaxID As Integer, _
                             ByVal strOrderNumber As String, _
                             ByVal strDescription As String, _
                             ByVal intUOMID As Integer, _
                             ByVal dblQuantity As Double, _
                             ByVal dblQtyInvoiced As Double, _
                             ByVal dblQtyPerUOM As Double, _
                             ByVal decUnitCost As Decimal, _
                             ByVal dblLineDiscRate As Double, _
                             ByVal decUnitCostRMS As Decimal, _
                             ByVal decUnitCostInv As Decimal, _
                             ByVal intOrderEntryID As Integer, _
                             ByVal intInventoryOfflineID As Integer, _
                             ByVal strComment As String, _
                             ByVal blnCorrection As Boolean, _
                             ByVal blnBIDPrice As Boolean, _
                             ByVal guidSyncGuid As Guid)

        ' The Try covers building the command as well as running it, so a bad parameter value and
        ' a server error reach the caller in the same wrapped form. No transaction is attached to
        ' this command, so the connection must not have a pending local SqlTransaction; if it
        ' does, ADO.NET refuses to execute the command and that refusal is wrapped below.
        Try

            'Build the query string
            Const strQuery As String = "INSERT INTO [POD_ReceiptEntry] " & _
                                       "([ID], " & _
                                       "[StoreID], " & _
                                       "[LinkID], " & _
                                       "[ReceiptID], " & _
                                       "[LineNumber], " & _
                                       "[EntryType], " & _
                                       "[EntryID], " & _
                                       "[ItemTaxID], " & _
                                       "[OrderNumber], " & _
                                       "[Description], " & _
                                       "[UOMID], " & _
                                       "[Quantity], " & _
                                       "[QtyInvoiced], " & _
                                       "[QtyPerUOM], " & _
                                       "[UnitCost], " & _
                                       "[LineDiscRate], " & _
                                       "[UnitCostRMS], " & _
                                       "[UnitCostInv], " & _
                                       "[OrderEntryID], " & _
                                       "[InventoryOfflineID], " & _
                                       "[Comment], " & _
                                       "[Correction], " & _
                                       "[BIDPrice], " & _
                                       "[SyncGuid]) " & _
                                       "VALUES (" & _
                                       "@ID, " & _
                                       "@StoreID, " & _
                                       "@LinkID, " & _
                                       "@ReceiptID, " & _
                                       "@LineNumber, " & _
                                       "@EntryType, " & _
                                       "@EntryID, " & _
                                       "@ItemTaxID, " & _
                                       "@OrderNumber, " & _
                                       "@Description, " & _
                                       "@UOMID, " & _
                                       "@Quantity, " & _
                                       "@QtyInvoiced, " & _
                                       "@QtyPerUOM, " & _
                                       "@UnitCost, " & _
                                       "@LineDiscRate, " & _
                                       "@UnitCostRMS, " & _
                                       "@UnitCostInv, " & _
                                       "@OrderEntryID, " & _
                                       "@InventoryOfflineID, " & _
                                       "@Comment, " & _
                                       "@Correction, " & _
                                       "@BIDPrice, " & _
                                       "@SyncGuid)"

            'Create the command
            Using cmdDatabase As New SqlCommand(strQuery, scConnection)
                'Add the parameters
                cmdDatabase.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Parameters are bound to the @ placeholders by name, so the order of these Add
                ' calls does not matter, but every name must match the query text exactly. Which
                ' column receives which value is decided only by where each placeholder sits in
                ' VALUES relative to the column list, so the two lists must be edited together.
                cmdDatabase.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' Each Integer argument is a value type, so 0 is sent as the number 0 and never as
                ' NULL; this overload gives no way to write NULL into an int column.
                cmdDatabase.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                cmdDatabase.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                cmdDatabase.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                cmdDatabase.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                cmdDatabase.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                cmdDatabase.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                ' A string passed as Nothing leaves the parameter without a value, and SQL Server
                ' then reports that the parameter was not supplied, which arrives wrapped in an
                ' ApplicationException. No size is given, so ADO.NET sizes the NVarChar from the
                ' length of the string it is given.
                cmdDatabase.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                cmdDatabase.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdDatabase.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
                ' A Double maps to SQL float without loss, so a quantity such as 2.5 is stored
                ' exactly as passed.
                cmdDatabase.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                cmdDatabase.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
                cmdDatabase.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
                ' The money type keeps four decimal places, so a Decimal with more places, for
                ' example 12.34567, cannot be stored as given and is reduced to four places.
                cmdDatabase.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
                ' The discount rate is sent as a float unchanged; this method does not check its
                ' range, so any value the column accepts is written.
                cmdDatabase.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
                cmdDatabase.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
                cmdDatabase.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
                cmdDatabase.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
                ' Like the other ID arguments, this is sent as a plain int, so a caller meaning
                ' "no offline record" must agree with the table on which number stands for that.
                cmdDatabase.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                cmdDatabase.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                ' A Boolean becomes bit, with True stored as 1 and False as 0.
                cmdDatabase.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
                cmdDatabase.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
                ' A Guid is a value type, so this parameter always carries a value and SyncGuid is
                ' never written as NULL through this overload.
                cmdDatabase.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                'Execute the query
                cmdDatabase.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This clause comes before the general Catch because Visual Basic tests Catch clauses
            ' in order. Rethrowing keeps a thread abort as its own exception type, so it is not
            ' turned into an ApplicationException below.
            Throw
        Catch ex As Exception
            ' The original exception, such as an SqlException for a duplicate key or a type
            ' conversion failure, is kept as InnerException. Callers that need the server error
            ' number must read it there, because the outer message only joins the prefix with the
            ' inner message.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: " & "Error inserting record to table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

    End Sub

    'DESCRIPTION:   This function inserts a new row into the table using
    '               the passed values.  The function omits the identity 
    '               column, thus relying on SQL Server to generate a new
    '               ID for the row.  The new ID is generated by reading
    '               the table's identity value.  The newly created ID
    '               is stored in the DataRow.
    'PARAMETERS:    scConnection          - The connection to the database
    '               <source DataRow>      - The source DataRow
    'RETURNS:       Nothing
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
                                     ByVal drRow As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry)

        ' Runs two commands back to back on the same connection: the INSERT, then SELECT
        ' @@Identity. @@Identity returns the last identity value generated on that connection.
        ' Anything else that inserts on the connection between the two commands would change the
        ' value read, so the order and the shared connection both matter. No transaction is
        ' passed, so the connection must not have a pending local transaction.
        Try

            'Build the query string
            Const strQuery As String = "INSERT INTO [POD_ReceiptEntry] " & _
                                       "([StoreID], " & _
                                       "[LinkID], " & _
                                       "[ReceiptID], " & _
                                       "[LineNumber], " & _
                                       "[EntryType], " & _
                                       "[EntryID], " & _
                                       "[ItemTaxID], " & _
                                       "[OrderNumber], " & _
                                       "[Description], " & _
                                       "[UOMID], " & _
                                       "[Quantity], " & _
                                       "[QtyInvoiced], " & _
                                       "[QtyPerUOM], " & _
                                       "[UnitCost], " & _
                                       "[LineDiscRate], " & _
                                       "[UnitCostRMS], " & _
                                       "[UnitCostInv], " & _
                                       "[OrderEntryID], " & _
                                       "[InventoryOfflineID], " & _
                                       "[Comment], " & _
                                       "[Correction], " & _
                                       "[BIDPrice], " & _
                                       "[SyncGuid]) " & _
                                       "VALUES (" & _
                                       "@StoreID, " & _
                                       "@LinkID, " & _
                                       "@ReceiptID, " & _
                                       "@LineNumber, " & _
                                       "@EntryType, " & _
                                       "@EntryID, " & _
                                       "@ItemTaxID, " & _
                                       "@OrderNumber, " & _
                                       "@Description, " & _
                                       "@UOMID, " & _
                                       "@Quantity, " & _
                                       "@QtyInvoiced, " & _
                                       "@QtyPerUOM, " & _
                                       "@UnitCost, " & _
                                       "@LineDiscRate, " & _
                                       "@UnitCostRMS, " & _
                                       "@UnitCostInv, " & _
                                       "@OrderEntryID, " & _
                                       "@InventoryOfflineID, " & _
                                       "@Comment, " & _
                                       "@Correction, " & _
                                       "@BIDPrice, " & _
                                       "@SyncGuid)"

            'Create the command
            Using cmdDatabase As New SqlCommand(strQuery, scConnection)
                'Add the parameters
                cmdDatabase.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                ' Each value is read from the row by column name and arrives as Object, so Option
                ' Strict needs no cast here. The value is only checked against the SqlDbType when
                ' the command executes, so a row value that cannot become int fails at
                ' ExecuteNonQuery rather than here.
                cmdDatabase.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                cmdDatabase.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
                cmdDatabase.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
                cmdDatabase.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
                cmdDatabase.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
                cmdDatabase.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                ' If the row holds DBNull for a column, that value passes through as SQL NULL.
                ' Unlike the typed overloads, this path can therefore write NULL into nullable
                ' columns.
                cmdDatabase.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                cmdDatabase.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmdDatabase.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
                ' A float parameter accepts any numeric value in the row. A string that cannot be
                ' parsed as a number fails only at execution, and is then wrapped like any other
                ' error.
                cmdDatabase.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                cmdDatabase.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
                cmdDatabase.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
                ' Whatever scale the row's value has, the money type stores at most four decimal
                ' places.
                cmdDatabase.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
                cmdDatabase.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
                cmdDatabase.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
                cmdDatabase.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
                cmdDatabase.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
                cmdDatabase.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
                ' A Comment that is DBNull in the row is written as NULL. If it is an empty
                ' string, it is written as an empty string; the two are not merged.
                cmdDatabase.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmdDatabase.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
                cmdDatabase.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
                ' SyncGuid is copied from the row as it stands, so an inserted row keeps whatever
                ' identifier the source row already had.
                cmdDatabase.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                'Execute the query
                cmdDatabase.ExecuteNonQuery()
            End Using

            'Read the identity of the table
            Using cmdDatabase As New SqlCommand("SELECT @@Identity", scConnection)
                ' ExecuteScalar returns @@Identity as a Decimal, because that value is numeric, or
                ' DBNull if no identity was generated on the connection. It is stored into the
                ' row's ID column without conversion here, so any narrowing is left to the row's
                ' column type. The caller sees the new key through the same row object it passed
                ' in, since the method returns nothing.
                drRow("ID") = cmdDatabase.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The same ordering rule as in the first Insert applies: a thread abort passes through
            ' unwrapped.
            Throw
        Catch ex As Exception
            ' A failure in either command lands here. If the INSERT succeeded but the identity
            ' read then failed, the new row stays in the table while drRow keeps its old ID value,
            ' because without a transaction nothing is rolled back.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.InsertAutoKeys: " & "Error inserting record to table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

    End Sub

    'DESCRIPTION:   This function inserts a new row into the table using
    '               the passed values.  The identity column is passed to
    '               ensure that any rows originating from another database
    '               retain their original identity.
    'PARAMETERS:    scConnection          - The connection to the database
    '               <source DataRow>      - The source DataRow
    'RETURNS:       Nothing
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
                                       ByVal drRow As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry)

        ' Sends the row's own ID, so the table ends up with the same key as the source row. If ID
        ' is an identity column, SQL Server accepts an explicit value only while IDENTITY_INSERT
        ' is ON for the table in this session, and this method leaves that setting to the caller.
        ' No identity value is read back, because the key is already known.
        Try

            'Build the query string
            Const strQuery As String = "INSERT INTO [POD_ReceiptEntry] " & _
                                       "([ID], " & _
                                       "[StoreID], " & _
                                       "[LinkID], " & _
                                       "[ReceiptID], " & _
                                       "[LineNumber], " & _
                                       "[EntryType], " & _
                                       "[EntryID], " & _
                                       "[ItemTaxID], " & _
                                       "[OrderNumber], " & _
                                       "[Description], " & _
                                       "[UOMID], " & _
                                       "[Quantity], " & _
                                       "[QtyInvoiced], " & _
                                       "[QtyPerUOM], " & _
                                       "[UnitCost], " & _
                                       "[LineDiscRate], " & _
                                       "[UnitCostRMS], " & _
                                       "[UnitCostInv], " & _
                                       "[OrderEntryID], " & _
                                       "[InventoryOfflineID], " & _
                                       "[Comment], " & _
                                       "[Correction], " & _
                                       "[BIDPrice], " & _
                                       "[SyncGuid]) " & _
                                       "VALUES (" & _
                                       "@ID, " & _
                                       "@StoreID, " & _
                                       "@LinkID, " & _
                                       "@ReceiptID, " & _
                                       "@LineNumber, " & _
                                       "@EntryType, " & _
                                       "@EntryID, " & _
                                       "@ItemTaxID, " & _
                                       "@OrderNumber, " & _
                                       "@Description, " & _
                                       "@UOMID, " & _
                                       "@Quantity, " & _
                                       "@QtyInvoiced, " & _
                                       "@QtyPerUOM, " & _
                                       "@UnitCost, " & _
                                       "@LineDiscRate, " & _
                                       "@UnitCostRMS, " & _
                                       "@UnitCostInv, " & _
                                       "@OrderEntryID, " & _
                                       "@InventoryOfflineID, " & _
                                       "@Comment, " & _
                                       "@Correction, " & _
                                       "@BIDPrice, " & _
                                       "@SyncGuid)"

            'Create the command
            Using cmdDatabase As New SqlCommand(strQuery, scConnection)
                'Add the parameters
                cmdDatabase.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                ' Every value, ID included, is read from the row by column name. A column the row
                ' does not contain makes the indexer fail before any command runs, and that
                ' failure is wrapped like a server error.
                cmdDatabase.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmdDatabase.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                cmdDatabase.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = drRow("ReceiptID")
                cmdDatabase.Parameters.Add("@LineNumber", SqlDbType.Int).Value = drRow("LineNumber")
                cmdDatabase.Parameters.Add("@EntryType", SqlDbType.Int).Value = drRow("EntryType")
                cmdDatabase.Parameters.Add("@EntryID", SqlDbType.Int).Value = drRow("EntryID")
                cmdDatabase.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                cmdDatabase.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = drRow("OrderNumber")
                cmdDatabase.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmdDatabase.Parameters.Add("@UOMID", SqlDbType.Int).Value = drRow("UOMID")
                ' The three quantity columns go in as float; a row value of 0 stays 0, and a
                ' DBNull stays NULL.
                cmdDatabase.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                cmdDatabase.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = drRow("QtyInvoiced")
                cmdDatabase.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = drRow("QtyPerUOM")
                cmdDatabase.Parameters.Add("@UnitCost", SqlDbType.Money).Value = drRow("UnitCost")
                cmdDatabase.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = drRow("LineDiscRate")
                cmdDatabase.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = drRow("UnitCostRMS")
                cmdDatabase.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = drRow("UnitCostInv")
                cmdDatabase.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = drRow("OrderEntryID")
                cmdDatabase.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = drRow("InventoryOfflineID")
                cmdDatabase.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmdDatabase.Parameters.Add("@Correction", SqlDbType.Bit).Value = drRow("Correction")
                cmdDatabase.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = drRow("BIDPrice")
                ' As in InsertAutoKeys, the row's SyncGuid is passed through untouched, so a row
                ' copied from another database keeps the same SyncGuid it had there.
                cmdDatabase.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                'Execute the query
                cmdDatabase.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, ahead of the general handler, for the same reason
            ' as in the other methods.
            Throw
        Catch ex As Exception
            ' This message text is identical to the one the Insert overloads produce, so when
            ' several insert paths are in use, the stack trace of the exception is what identifies
            ' the failing method.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: " & "Error inserting record to table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

    End Sub

    'DESCRIPTION:   This function inserts a new row into the table using
    '               the passed values.  The function omits the identity 
    '               column, thus relying on SQL Server to generate a new
    '               ID for the row.  The new ID is generated by reading
    '               the table's identity value.
    'PARAMETERS:    scConnection          - The connection to the database
    '               <other columns>       - Other columns in the table
    'RETURNS:       The newly created ID
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal intStoreID As Integer, _
                                            ByVal intLinkID As Integer, _
                                            ByVal intReceiptID As Integer, _
                                            ByVal intLineNumber As Integer, _
                                            ByVal intEntryType As Integer, _
                                            ByVal intEntryID As Integer, _
                                            ByVal intItemTaxID As Integer, _
                                            ByVal strOrderNumber As String, _
                                            ByVal strDescription As String, _
                                            ByVal intUOMID As Integer, _
                                            ByVal dblQuantity As Double, _
                                            ByVal dblQtyInvoiced As Double, _
                                            ByVal dblQtyPerUOM As Double, _
                                            ByVal decUnitCost As Decimal, _
                                            ByVal dblLineDiscRate As Double, _
                                            ByVal decUnitCostRMS As Decimal, _
                                            ByVal decUnitCostInv As Decimal, _
                                            ByVal intOrderEntryID As Integer, _
                                            ByVal intInventoryOfflineID As Integer, _
                                            ByVal strComment As String, _
                                            ByVal blnCorrection As Boolean, _
                                            ByVal blnBIDPrice As Boolean, _
                                            ByVal guidSyncGuid As Guid) As Integer

        ' Both the INSERT and the identity read take stTransaction, so the new row and the ID read
        ' for it belong to the caller's unit of work and commit or roll back with it.
        ' stTransaction must belong to scConnection. Passing Nothing runs both commands without a
        ' transaction, which is accepted only if the connection has none pending.
        Try

            'Build the query string
            Const strQuery As String = "INSERT INTO [POD_ReceiptEntry] " & _
                                       "([StoreID], " & _
                                       "[LinkID], " & _
                                       "[ReceiptID], " & _
                                       "[LineNumber], " & _
                                       "[EntryType], " & _
                                       "[EntryID], " & _
                                       "[ItemTaxID], " & _
                                       "[OrderNumber], " & _
                                       "[Description], " & _
                                       "[UOMID], " & _
                                       "[Quantity], " & _
                                       "[QtyInvoiced], " & _
                                       "[QtyPerUOM], " & _
                                       "[UnitCost], " & _
                                       "[LineDiscRate], " & _
                                       "[UnitCostRMS], " & _
                                       "[UnitCostInv], " & _
                                       "[OrderEntryID], " & _
                                       "[InventoryOfflineID], " & _
                                       "[Comment], " & _
                                       "[Correction], " & _
                                       "[BIDPrice], " & _
                                       "[SyncGuid]) " & _
                                       "VALUES (" & _
                                       "@StoreID, " & _
                                       "@LinkID, " & _
                                       "@ReceiptID, " & _
                                       "@LineNumber, " & _
                                       "@EntryType, " & _
                                       "@EntryID, " & _
                                       "@ItemTaxID, " & _
                                       "@OrderNumber, " & _
                                       "@Description, " & _
                                       "@UOMID, " & _
                                       "@Quantity, " & _
                                       "@QtyInvoiced, " & _
                                       "@QtyPerUOM, " & _
                                       "@UnitCost, " & _
                                       "@LineDiscRate, " & _
                                       "@UnitCostRMS, " & _
                                       "@UnitCostInv, " & _
                                       "@OrderEntryID, " & _
                                       "@InventoryOfflineID, " & _
                                       "@Comment, " & _
                                       "@Correction, " & _
                                       "@BIDPrice, " & _
                                       "@SyncGuid)"

            'Create the command and add the parameters
            Using cmdDatabase As New SqlCommand(strQuery, scConnection, stTransaction)
                ' These parameters are filled straight from typed arguments. The value-type
                ' arguments always carry a value, so only a string passed as Nothing can leave a
                ' parameter unset.
                cmdDatabase.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdDatabase.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                cmdDatabase.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                cmdDatabase.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                cmdDatabase.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                cmdDatabase.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                cmdDatabase.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                ' OrderNumber, Description and Comment share one rule: Nothing leaves the
                ' parameter unset and the server rejects the command, while an empty string is
                ' written as an empty string.
                cmdDatabase.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                cmdDatabase.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdDatabase.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
                cmdDatabase.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                cmdDatabase.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
                cmdDatabase.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
                ' The cost parameters are money, so for example 9.99999 cannot be kept at that
                ' precision and is stored with four decimal places.
                cmdDatabase.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
                cmdDatabase.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
                cmdDatabase.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
                cmdDatabase.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
                cmdDatabase.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
                cmdDatabase.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                cmdDatabase.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                ' The two flags become bits, 1 for True and 0 for False.
                cmdDatabase.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
                cmdDatabase.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
                ' SyncGuid is passed in by the caller rather than generated here, so the caller
                ' decides whether a new row gets a fresh identifier or reuses one.
                cmdDatabase.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                'Execute the query
                cmdDatabase.ExecuteNonQuery()
            End Using

            'Read the identity of the table
            Using cmdDatabase As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' @@Identity comes back as a Decimal, and CInt narrows it to Integer, so 1042D
                ' becomes 1042. If no identity was generated, the DBNull result fails the
                ' conversion. An identity above Integer.MaxValue raises an overflow. Either error
                ' is wrapped below. Assigning to the function name sets the value the caller gets
                ' back.
                Insert = CInt(cmdDatabase.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown before the general handler, so it keeps its own type.
            Throw
        Catch ex As Exception
            ' When this fires inside the caller's transaction, the transaction itself is not
            ' rolled back here. The caller receives the wrapped exception and decides whether to
            ' commit or roll back.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: " & "Error inserting record to table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

    End Function

    'DESCRIPTION:   This function inserts a new row into the table using
    '               the passed values.  The identity column is passed to
    '               ensure that any rows originating from another database
    '               retain their original identity.
    'PARAMETERS:    scConnection    - The connection to the database
    '               intID           - The row's ID
    '               <other columns> - Other columns in the table
    'RETURNS:       Nothing
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLinkID As Integer, _
                             ByVal intReceiptID As Integer, _
                             ByVal intLineNumber As Integer, _
                             ByVal intEntryType As Integer, _
                             ByVal intEntryID As Integer, _
                             ByVal intItemTaxID As Integer, _
                             ByVal strOrderNumber As String, _
                             ByVal strDescription As String, _
                             ByVal intUOMID As Integer, _
                             ByVal dblQuantity As Double, _
                             ByVal dblQtyInvoiced As Double, _
                             ByVal dblQtyPerUOM As Double, _
                             ByVal decUnitCost As Decimal, _
                             ByVal dblLineDiscRate As Double, _
                             ByVal decUnitCostRMS As Decimal, _
                             ByVal decUnitCostInv As Decimal, _
                             ByVal intOrderEntryID As Integer, _
                             ByVal intInventoryOfflineID As Integer, _
                             ByVal strComment As String, _
                             ByVal blnCorrection As Boolean, _
                             ByVal blnBIDPrice As Boolean, _
                             ByVal guidSyncGuid As Guid)

        ' Does the same as the first Insert, with the command enlisted in stTransaction, so rows
        ' that carry their source IDs can be written as one unit that the caller commits or rolls
        ' back. The rule on explicit values for an identity ID column applies here too.
        Try

            'Build the query string
            Const strQuery As String = "INSERT INTO [POD_ReceiptEntry] " & _
                                       "([ID], " & _
                                       "[StoreID], " & _
                                       "[LinkID], " & _
                                       "[ReceiptID], " & _
                                       "[LineNumber], " & _
                                       "[EntryType], " & _
                                       "[EntryID], " & _
                                       "[ItemTaxID], " & _
                                       "[OrderNumber], " & _
                                       "[Description], " & _
                                       "[UOMID], " & _
                                       "[Quantity], " & _
                                       "[QtyInvoiced], " & _
                                       "[QtyPerUOM], " & _
                                       "[UnitCost], " & _
                                       "[LineDiscRate], " & _
                                       "[UnitCostRMS], " & _
                                       "[UnitCostInv], " & _
                                       "[OrderEntryID], " & _
                                       "[InventoryOfflineID], " & _
                                       "[Comment], " & _
                                       "[Correction], " & _
                                       "[BIDPrice], " & _
                                       "[SyncGuid]) " & _
                                       "VALUES (" & _
                                       "@ID, " & _
                                       "@StoreID, " & _
                                       "@LinkID, " & _
                                       "@ReceiptID, " & _
                                       "@LineNumber, " & _
                                       "@EntryType, " & _
                                       "@EntryID, " & _
                                       "@ItemTaxID, " & _
                                       "@OrderNumber, " & _
                                       "@Description, " & _
                                       "@UOMID, " & _
                                       "@Quantity, " & _
                                       "@QtyInvoiced, " & _
                                       "@QtyPerUOM, " & _
                                       "@UnitCost, " & _
                                       "@LineDiscRate, " & _
                                       "@UnitCostRMS, " & _
                                       "@UnitCostInv, " & _
                                       "@OrderEntryID, " & _
                                       "@InventoryOfflineID, " & _
                                       "@Comment, " & _
                                       "@Correction, " & _
                                       "@BIDPrice, " & _
                                       "@SyncGuid)"

            'Create the command
            Using cmdDatabase As New SqlCommand(strQuery, scConnection, stTransaction)
                'Add the parameters
                cmdDatabase.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Because ID is supplied, no identity is read back and the method returns nothing;
                ' after the caller commits, the stored key equals intID.
                cmdDatabase.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdDatabase.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                cmdDatabase.Parameters.Add("@ReceiptID", SqlDbType.Int).Value = intReceiptID
                cmdDatabase.Parameters.Add("@LineNumber", SqlDbType.Int).Value = intLineNumber
                cmdDatabase.Parameters.Add("@EntryType", SqlDbType.Int).Value = intEntryType
                cmdDatabase.Parameters.Add("@EntryID", SqlDbType.Int).Value = intEntryID
                cmdDatabase.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                ' String arguments follow the same rule as in the other typed overloads: Nothing
                ' leaves the parameter unset and causes a server error, rather than storing NULL.
                cmdDatabase.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                cmdDatabase.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdDatabase.Parameters.Add("@UOMID", SqlDbType.Int).Value = intUOMID
                cmdDatabase.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                cmdDatabase.Parameters.Add("@QtyInvoiced", SqlDbType.Float).Value = dblQtyInvoiced
                cmdDatabase.Parameters.Add("@QtyPerUOM", SqlDbType.Float).Value = dblQtyPerUOM
                ' The money conversion reduces UnitCost, UnitCostRMS and UnitCostInv to four
                ' decimal places, in the same way as in every other method here.
                cmdDatabase.Parameters.Add("@UnitCost", SqlDbType.Money).Value = decUnitCost
                cmdDatabase.Parameters.Add("@LineDiscRate", SqlDbType.Float).Value = dblLineDiscRate
                cmdDatabase.Parameters.Add("@UnitCostRMS", SqlDbType.Money).Value = decUnitCostRMS
                cmdDatabase.Parameters.Add("@UnitCostInv", SqlDbType.Money).Value = decUnitCostInv
                cmdDatabase.Parameters.Add("@OrderEntryID", SqlDbType.Int).Value = intOrderEntryID
                cmdDatabase.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                cmdDatabase.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdDatabase.Parameters.Add("@Correction", SqlDbType.Bit).Value = blnCorrection
                cmdDatabase.Parameters.Add("@BIDPrice", SqlDbType.Bit).Value = blnBIDPrice
                ' SyncGuid is a value type here too, so this overload never writes NULL into that
                ' column.
                cmdDatabase.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                'Execute the query
                cmdDatabase.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The Catch order keeps a thread abort unwrapped, as in every other method here.
            Throw
        Catch ex As Exception
            ' Any failure, whether in parameter setup, explicit-ID rejection or a server error
            ' inside the transaction, is wrapped with the original exception as InnerException.
            ' The enclosing transaction's outcome is left to the caller.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.Insert: " & "Error inserting record to table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
