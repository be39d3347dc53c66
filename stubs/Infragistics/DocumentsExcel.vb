' Stand-in replacement for Infragistics.Documents.Excel: reads an .xlsx through DocumentFormat.OpenXml. Enumerating rows and cells
' gives only those present in the file; Rows(i) and Cells(i) index by absolute position and give an empty one when absent.
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

Namespace Documents.Excel
    Public Class Workbook
        Public ReadOnly Property Worksheets As New List(Of Worksheet)

        Public Shared Function Load(fileName As String) As Workbook
            Dim book As New Workbook
            ' Load opens only Open XML (.xlsx) packages, read-only, whereas Infragistics
            ' Workbook.Load also reads the older binary .xls format.
            Using doc = SpreadsheetDocument.Open(fileName, False)
                Dim wbPart = doc.WorkbookPart
                Dim strings = wbPart.SharedStringTablePart?.SharedStringTable?.Elements(Of X.SharedStringItem)().Select(Function(s) s.InnerText).ToList()
                Dim dateStyles = DateStyleIndexes(wbPart.WorkbookStylesPart?.Stylesheet)
                For Each s As X.Sheet In wbPart.Workbook.Sheets.Elements(Of X.Sheet)()
                    Dim sheet As New Worksheet(s.Name.Value)
                    Dim wsPart = CType(wbPart.GetPartById(s.Id.Value), WorksheetPart)
                    Dim nextRow = 0
                    For Each xr In wsPart.Worksheet.Descendants(Of X.Row)()
                        Dim index = If(xr.RowIndex IsNot Nothing, CInt(xr.RowIndex.Value) - 1, nextRow)
                        Dim row As New WorksheetRow(index)
                        Dim nextCol = 0
                        For Each xc In xr.Elements(Of X.Cell)()
                            Dim col = If(xc.CellReference IsNot Nothing, ColumnOf(xc.CellReference.Value), nextCol)
                            row.Present.Add(New WorksheetCell(col, CellValueOf(xc, strings, dateStyles)))
                            nextCol = col + 1
                        Next
                        sheet.Rows.Present.Add(row)
                        nextRow = index + 1
                    Next
                    book.Worksheets.Add(sheet)
                Next
            End Using
            Return book
        End Function

        Private Shared Function ColumnOf(reference As String) As Integer
            Dim n = 0
            For Each ch In reference.ToUpperInvariant()
                If ch < "A"c OrElse ch > "Z"c Then Exit For
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n - 1
        End Function

        ''' <summary>Cell formats whose number format shows a date (built-in 14-22 and 45-47, or a custom code with day, month or year parts).</summary>
        Private Shared Function DateStyleIndexes(styles As X.Stylesheet) As HashSet(Of Integer)
            Dim result As New HashSet(Of Integer)
            If styles?.CellFormats Is Nothing Then Return result
            Dim custom = If(styles.NumberingFormats?.Elements(Of X.NumberingFormat)().ToDictionary(Function(f) CInt(f.NumberFormatId.Value), Function(f) f.FormatCode.Value), New Dictionary(Of Integer, String))
            Dim i = 0
            For Each cf In styles.CellFormats.Elements(Of X.CellFormat)()
                Dim id = If(cf.NumberFormatId Is Nothing, 0, CInt(cf.NumberFormatId.Value))
                Dim code As String = Nothing
                If (id >= 14 AndAlso id <= 22) OrElse (id >= 45 AndAlso id <= 47) OrElse
                   (custom.TryGetValue(id, code) AndAlso Text.RegularExpressions.Regex.Replace(code, "\[[^\]]*\]|""[^""]*""", "").IndexOfAny("dmyhDMYH".ToCharArray()) >= 0) Then result.Add(i)
                i += 1
            Next
            Return result
        End Function

        Private Shared Function CellValueOf(c As X.Cell, strings As List(Of String), dateStyles As HashSet(Of Integer)) As Object
            Dim raw = c.CellValue?.Text
            Dim type = If(c.DataType Is Nothing, X.CellValues.Number, c.DataType.Value)
            Dim inv = Globalization.CultureInfo.InvariantCulture
            If type = X.CellValues.InlineString Then Return c.InlineString?.InnerText
            If raw Is Nothing Then Return Nothing
            If type = X.CellValues.SharedString Then Return strings(Integer.Parse(raw, inv))
            If type = X.CellValues.Boolean Then Return raw = "1"
            If type = X.CellValues.String OrElse type = X.CellValues.Error Then Return raw
            Dim d As Double
            If Not Double.TryParse(raw, Globalization.NumberStyles.Float, inv, d) Then Return raw
            If c.StyleIndex IsNot Nothing AndAlso dateStyles.Contains(CInt(c.StyleIndex.Value)) Then Return DateTime.FromOADate(d)
            Return d
        End Function
    End Class

    Public Class Worksheet
        Friend Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Rows As New WorksheetRowCollection
    End Class

    Public Class WorksheetRowCollection
        Implements IEnumerable(Of WorksheetRow)
        Friend ReadOnly Present As New List(Of WorksheetRow)

        ''' <summary>The number of rows present in the file.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Present.Count
            End Get
        End Property

        ''' <summary>The row at this absolute index; an empty row when the file has none there.</summary>
        Default Public ReadOnly Property Item(index As Integer) As WorksheetRow
            Get
                ' Rows(i) for a row the file does not have returns a new empty row that is never
                ' added to the collection, so Count and enumeration stay unchanged; Infragistics
                ' creates the row and adds it to the worksheet.
                Return If(Present.FirstOrDefault(Function(r) r.Index = index), New WorksheetRow(index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of WorksheetRow) Implements IEnumerable(Of WorksheetRow).GetEnumerator
            Return Present.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class WorksheetRow
        Friend ReadOnly Present As New List(Of WorksheetCell)
        Friend Sub New(index As Integer)
            Me.Index = index
        End Sub
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Cells As New WorksheetCellCollection(Me)
    End Class

    Public Class WorksheetCellCollection
        Implements IEnumerable(Of WorksheetCell)
        Private ReadOnly m_row As WorksheetRow
        Friend Sub New(row As WorksheetRow)
            m_row = row
        End Sub

        ''' <summary>The cell at this absolute column index; an empty cell when the file has none there.</summary>
        Default Public ReadOnly Property Item(index As Integer) As WorksheetCell
            Get
                ' An absent cell comes back as a new cell whose Value is Nothing and which is not
                ' kept in the row. Infragistics creates and keeps the cell, and its Value can be
                ' set, whereas here Value is read-only.
                Return If(m_row.Present.FirstOrDefault(Function(c) c.ColumnIndex = index), New WorksheetCell(index, Nothing))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of WorksheetCell) Implements IEnumerable(Of WorksheetCell).GetEnumerator
            Return m_row.Present.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class WorksheetCell
        Friend Sub New(columnIndex As Integer, value As Object)
            Me.ColumnIndex = columnIndex
            Me.Value = value
        End Sub
        Public ReadOnly Property ColumnIndex As Integer
        Public ReadOnly Property Value As Object

        Public Function GetText() As String
            ' GetText gives Convert.ToString of the raw value and ignores the cell's number
            ' format, whereas Infragistics returns the text as the cell displays it.
            Return If(Value Is Nothing, "", Convert.ToString(Value))
        End Function
    End Class
End Namespace
