' Stand-in replacement for Infragistics.Win.UltraWinGrid.ExcelExport: writes the grid as shown (visible columns under their captions,
' the rows that pass the filter, in display order) to an .xlsx through DocumentFormat.OpenXml.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace Win.UltraWinGrid.ExcelExport
    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        ''' <summary>
        ''' Only the first band's visible columns and its top-level filtered rows are written, all
        ''' to one sheet named Sheet1, and Nothing is returned. Infragistics also exports child
        ''' bands and returns the Workbook it built.
        ''' </summary>
        Public Function Export(grid As UltraGrid, fileName As String) As Object
            Dim band = grid.DisplayLayout.Bands(0)
            Dim columns = band.DisplayOrder.Where(Function(c) Not c.Hidden).ToList()
            Using doc = SpreadsheetDocument.Create(fileName, SpreadsheetDocumentType.Workbook)
                Dim wbPart = doc.AddWorkbookPart()
                wbPart.Workbook = New Workbook()
                ' Style 1 shows dates; 2 shows numbers with two decimals.
                Dim styles = wbPart.AddNewPart(Of WorkbookStylesPart)()
                styles.Stylesheet = New Stylesheet(
                    New Fonts(New Font()) With {.Count = 1UI},
                    New Fills(New Fill(New PatternFill() With {.PatternType = PatternValues.None}), New Fill(New PatternFill() With {.PatternType = PatternValues.Gray125})) With {.Count = 2UI},
                    New Borders(New Border()) With {.Count = 1UI},
                    New CellFormats(New CellFormat(), New CellFormat() With {.NumberFormatId = 22UI, .ApplyNumberFormat = True},
                                    New CellFormat() With {.NumberFormatId = 4UI, .ApplyNumberFormat = True}) With {.Count = 3UI})
                Dim sheetData As New SheetData()
                Dim rowIndex As UInteger = 1
                Dim header As New Row() With {.RowIndex = rowIndex}
                For i = 0 To columns.Count - 1
                    header.Append(TextCell(i, rowIndex, columns(i).Header.Caption))
                Next
                sheetData.Append(header)
                For Each r In grid.Rows.GetFilteredInNonGroupByRows()
                    rowIndex += 1UI
                    Dim row As New Row() With {.RowIndex = rowIndex}
                    For i = 0 To columns.Count - 1
                        Dim value = r.GetCellValue(columns(i))
                        If columns(i).IsCheckBox AndAlso (value Is Nothing OrElse value Is DBNull.Value) Then value = False
                        row.Append(ValueCell(i, rowIndex, value, columns(i)))
                    Next
                    sheetData.Append(row)
                Next
                Dim wsPart = wbPart.AddNewPart(Of WorksheetPart)()
                wsPart.Worksheet = New Worksheet(sheetData)
                wbPart.Workbook.AppendChild(New Sheets(New Sheet() With {.Id = wbPart.GetIdOfPart(wsPart), .SheetId = 1UI, .Name = "Sheet1"}))
            End Using
            Return Nothing
        End Function

        Private Shared Function Ref(col As Integer, row As UInteger) As String
            Dim name = ""
            col += 1
            While col > 0
                name = ChrW(AscW("A"c) + (col - 1) Mod 26) & name
                col = (col - 1) \ 26
            End While
            Return name & row.ToString()
        End Function

        Private Shared Function TextCell(col As Integer, row As UInteger, text As String) As Cell
            Return New Cell() With {.CellReference = Ref(col, row), .DataType = CellValues.InlineString,
                                    .InlineString = New InlineString(New Text(If(text, "")) With {.Space = SpaceProcessingModeValues.Preserve})}
        End Function

        ''' <summary>Numbers, dates and booleans keep their type; other values, and empty ones, go as text, so every shown cell is in the file.</summary>
        Private Shared Function ValueCell(col As Integer, row As UInteger, value As Object, column As UltraGridColumn) As Cell
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Select Case True
                Case value Is Nothing OrElse value Is DBNull.Value
                    Return TextCell(col, row, "")
                Case TypeOf value Is Boolean
                    Return New Cell() With {.CellReference = Ref(col, row), .DataType = CellValues.Boolean, .CellValue = New CellValue(If(CBool(value), "1", "0"))}
                Case TypeOf value Is Date
                    Return New Cell() With {.CellReference = Ref(col, row), .StyleIndex = 1UI, .CellValue = New CellValue(CDate(value).ToOADate().ToString(inv))}
                Case TypeOf value Is Byte, TypeOf value Is Short, TypeOf value Is Integer, TypeOf value Is Long, TypeOf value Is Single, TypeOf value Is Double, TypeOf value Is Decimal
                    Dim c As New Cell() With {.CellReference = Ref(col, row), .CellValue = New CellValue(Convert.ToString(value, inv))}
                    ' The Currency column style is the only column setting that changes a cell's
                    ' format. Grid appearances such as colours and fonts are not written, unlike
                    ' Infragistics, which carries them into the workbook.
                    If column.Style = ColumnStyle.Currency Then c.StyleIndex = 2UI
                    Return c
                Case Else
                    Return TextCell(col, row, value.ToString())
            End Select
        End Function
    End Class
End Namespace
