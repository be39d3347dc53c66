Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Test helper: writes a sales rep's order sheet (.xlsx, as Excel saves it: text in the shared-string table,
''' numbers inline) for the External Sales Rep Order screen.
''' </summary>
Public Module RepSheet
    ''' <summary>
    ''' Each argument is one sheet row, and a Nothing value leaves its cell out. The function
    ''' returns the path of the new file in the temp folder.
    ''' </summary>
    Public Function Write(ParamArray rows()() As Object) As String
        ' Six hex characters of a new Guid keep files from different runs apart.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "rep-order-" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".xlsx")
        Using doc = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
            Dim wbPart = doc.AddWorkbookPart()
            wbPart.Workbook = New Workbook(New Sheets())
            Dim strings = wbPart.AddNewPart(Of SharedStringTablePart)()
            strings.SharedStringTable = New SharedStringTable()
            Dim data As New SheetData()
            Dim count = 0
            For r = 0 To rows.Length - 1
                Dim row As New Row With {.RowIndex = CUInt(r + 1)}
                For c = 0 To rows(r).Length - 1
                    Dim value = rows(r)(c)
                    If value Is Nothing Then Continue For
                    ' The column letter is "A" shifted by the column index: c = 2 in row r = 0
                    ' gives "C1". This yields letters only for the first 26 columns.
                    Dim cell As New Cell With {.CellReference = ChrW(AscW("A"c) + c) & (r + 1)}
                    If TypeOf value Is String Then
                        ' Texts are appended in order with no de-duplication, and the cell stores
                        ' the text's index. count tracks that index, so the third string written
                        ' gets "2".
                        strings.SharedStringTable.AppendChild(New SharedStringItem(New Text(CStr(value))))
                        cell.DataType = CellValues.SharedString
                        cell.CellValue = New CellValue(count.ToString())
                        count += 1
                    Else
                        ' Invariant culture keeps a "." as the decimal point whatever the
                        ' machine's culture is.
                        cell.CellValue = New CellValue(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                    End If
                    row.AppendChild(cell)
                Next
                data.AppendChild(row)
            Next
            Dim wsPart = wbPart.AddNewPart(Of WorksheetPart)()
            wsPart.Worksheet = New Worksheet(data)
            ' The sheet links to its worksheet part through the part's relationship ID.
            wbPart.Workbook.Sheets.AppendChild(New Sheet With {.Id = wbPart.GetIdOfPart(wsPart), .SheetId = 1UI, .Name = "Order"})
            wbPart.Workbook.Save()
        End Using
        Return path
    End Function
End Module
