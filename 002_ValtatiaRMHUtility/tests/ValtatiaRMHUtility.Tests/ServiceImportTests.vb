Imports System.IO

' The service: the EDI import that RMHUtilityService runs on its timer, and the clsMethods rules it rests on.
Public Class ServiceImportTests
    Inherits OwnSettings

    ''' <summary>
    ''' The column order the import files below follow; a full data row fills all twelve fields.
    ''' </summary>
    Private Const Header As String = "CustCode,Address,Code,Description,Qty,Price,CustOrder,dbo_ShipToName,dbo_ShipToCompany,dbo_ShipToAddress,dbo_ShipToCity,dbo_ShipToState"

    <Fact>
    Public Sub ImportWO_WritesAnOrderPerFile_AndSortsTheFilesIntoProcessedAndError()
        UseNewCatalog("edi")
        ' Only C001 exists, so nocust.csv, with customer C999, finds no customer.
        InsertRow(New clsDbCustomer.clsDtCustomer, "AccountNumber", "C001", "Company", "Acme Pty Ltd")
        ' A taxable item and an untaxed one; their catalogue prices of 60 and 8 differ from the
        ' file prices of 55 and 10.
        InsertRow(New clsDbItem.clsDtItem, "ItemLookupCode", "TAX1", "Description", "Taxed", "Cost", 40D, "Price", 60D, "Taxable", True)
        InsertRow(New clsDbItem.clsDtItem, "ItemLookupCode", "FREE1", "Description", "Untaxed", "Cost", 5D, "Price", 8D, "Taxable", False)
        ' A new root for each run, so files left by earlier runs never reach the import.
        Dim root = Path.Combine(Path.GetTempPath(), "edi_" & Guid.NewGuid().ToString("N"))
        g_AppSettings.EDIRootFolder = root
        ' These folder names are relative to the root; GetCompleteFolderPath joins them, as its
        ' test below shows.
        g_AppSettings.EDIMonitoringFolder = "in"
        g_AppSettings.EDIProcessedFolder = "done"
        g_AppSettings.EDIErrorFolder = "error"
        g_AppSettings.EDIAutoCalculateTax = True
        ' The test creates no folder itself, so the writes below rely on the in folder existing
        ' once the settings are set and the helper is built.
        Dim helper As New clsEDIFileImportingHelper()
        File.WriteAllText(Path.Combine(root, "in", "good.csv"), Header & vbCrLf &
            "C001,1 Main St,TAX1,Taxed,2,55,PO-1,Jo Bloggs,Acme,2 Side St,Sydney,NSW" & vbCrLf &
            "C001,1 Main St,FREE1,Untaxed,3,10,PO-1,Jo Bloggs,Acme,2 Side St,Sydney,NSW" & vbCrLf)
        File.WriteAllText(Path.Combine(root, "in", "unknown.csv"), Header & vbCrLf & "C001,1 Main St,NOPE,Unknown,1,99,PO-2,,,,," & vbCrLf)
        File.WriteAllText(Path.Combine(root, "in", "bad.csv"), Header & vbCrLf & "C001,1 Main St" & vbCrLf)
        File.WriteAllText(Path.Combine(root, "in", "nocust.csv"), Header & vbCrLf & "C999,1 Main St,TAX1,Taxed,1,55,PO-3,,,,," & vbCrLf)
        ' A good first row, then a row cut short after the Code (no Description): nothing of this file may stay.
        File.WriteAllText(Path.Combine(root, "in", "partial.csv"), Header & vbCrLf & "C001,1 Main St,TAX1,Taxed,1,55,PO-4,Al Smith,Acme,3 Back St,Perth,WA" & vbCrLf & "C001,1 Main St,FREE1" & vbCrLf)

        ' One pass over the in folder, as the service's timer would run it.
        helper.ImportWO()

        Dim orders = Query("SELECT o.[ReferenceNumber], o.[Total], o.[Tax], o.[Taxable], o.[ShipToID], (SELECT COUNT(*) FROM [OrderEntry] e WHERE e.[OrderID] = o.[ID]) AS Entries FROM [Order] o ORDER BY o.[ReferenceNumber]")
        Assert.Equal(2, orders.Rows.Count)
        ' Worked: the total 2 × 55 + 3 × 10 = 140 uses the file's prices. The tax of 10 is one
        ' eleventh of the taxed line's 110, and the untaxed line adds none.
        Assert.Equal({"PO-1", 140D, 10D, True, 2}, {orders.Rows(0)(0), CDec(orders.Rows(0)(1)), CDec(orders.Rows(0)(2)), CBool(orders.Rows(0)(3)), CInt(orders.Rows(0)(5))})
        ' An unknown item still gives an order for PO-2, but with no entry, a zero total and no
        ' taxable flag. It also gets no ship-to, since its ship-to fields are blank.
        Assert.Equal({"PO-2", 0D, False, 0, 0}, {orders.Rows(1)(0), CDec(orders.Rows(1)(1)), CBool(orders.Rows(1)(3)), CInt(orders.Rows(1)(4)), CInt(orders.Rows(1)(5))})
        Assert.Equal(CInt(orders.Rows(0)(4)), CInt(Query("SELECT [ID] FROM [ShipTo] WHERE [Name] = 'Jo Bloggs'").Rows(0)(0)))
        ' Both entries belong to PO-1, and the one ship-to is Jo Bloggs, shared by the two rows of
        ' good.csv; partial.csv's Al Smith is not kept.
        Assert.Equal({2, 1}, {CInt(Query("SELECT COUNT(*) FROM [OrderEntry]").Rows(0)(0)), CInt(Query("SELECT COUNT(*) FROM [ShipTo]").Rows(0)(0))})
        Assert.Empty(Directory.GetFiles(Path.Combine(root, "in")))
        ' A file with an unknown item counts as processed, while a short row, an unknown customer
        ' or a cut-off row sends the whole file to error.
        Assert.Equal({"good.csv", "unknown.csv"}, Directory.GetFiles(Path.Combine(root, "done")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal({"bad.csv", "nocust.csv", "partial.csv"}, Directory.GetFiles(Path.Combine(root, "error")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub


    <Fact>
    Public Sub GetCompleteFolderPath_PutsAFolderNameUnderTheRoot_AndKeepsAFullPath()
        Assert.Equal(Path.Combine("/data/edi", "in"), clsMethods.GetCompleteFolderPath("/data/edi", "", "in"))
        ' A full path in the last argument comes back as given, ignoring the root.
        Assert.Equal("/elsewhere/in", clsMethods.GetCompleteFolderPath("/data/edi", "", "/elsewhere/in"))
    End Sub

    <Fact>
    Public Sub DeleteFile_TriesAgainUntilTheDeleteWorks_AndGivesUpAfterTheLastTry()
        ' A folder at the path makes File.Delete fail; it goes away 200 ms in, between the first and second try.
        Dim target = Path.Combine(Path.GetTempPath(), "del_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(target)
        ' With one try and the folder still there, the delete fails and False comes back.
        Assert.False(clsMethods.DeleteFile(target, 1))
        Dim remover = Threading.Tasks.Task.Run(Sub()
                                                    Threading.Thread.Sleep(200)
                                                    Directory.Delete(target)
                                                End Sub)
        ' Three tries succeed, so the waits between tries outlast the 200 ms the removing task
        ' sleeps.
        Assert.True(clsMethods.DeleteFile(target, 3))
        ' Waiting surfaces any exception from the removing task.
        remover.Wait()
    End Sub
End Class
