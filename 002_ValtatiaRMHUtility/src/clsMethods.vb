' Shared helpers used across the utility. They build SQL Server connection strings, fill a combo
' box from an enum, load Excel or CSV files into DataTables, parse loosely typed values, and
' handle folders and files. Each Parse method first converts its input to String and returns a
' fallback instead of throwing: a default, zero or the current time. ParseBoolean is the
' exception, since it has no handler.
Imports Infragistics.Documents.Excel
Imports System.ComponentModel

Public Class clsMethods
    ''' <summary>
    ''' Only the SQL login branch appends Connection Timeout. With Windows authentication the
    ''' default timeout applies, and the username and password are ignored.
    ''' </summary>
    Public Shared Function BuildConnectionString(blnUseWindowAuth As Boolean, strServerName As String, strDBName As String, strConnectionTimeout As String, Optional strUsername As String = "", Optional strUserPass As String = "") As Object

        Dim strConnectionString As String = ""

        If blnUseWindowAuth = True Then
            strConnectionString = "Data Source=" & strServerName & "; Initial Catalog=" & strDBName & "; Integrated Security=true;"
        Else
            strConnectionString = "Data Source=" & strServerName & "; Initial Catalog=" & strDBName & "; User ID=" & strUsername & "; Password=" & strUserPass & ";Connection Timeout=" & strConnectionTimeout
        End If

        BuildConnectionString = strConnectionString
    End Function

    Public Shared Sub BindEnumToCombobox(Of T)(comboBox As ComboBox, defaultSelection As T)
        ' Each enum member is paired with its Description attribute text, or with its own name
        ' when it has none. For TransactionAmountType, NoTax shows as "No Tax".
        Dim enumData = From value As T In [Enum].GetValues(GetType(T))
                       Select New With {
                           Key .Description = If(TryCast(Attribute.GetCustomAttribute(
                               value.GetType().GetField(value.ToString()),
                               GetType(DescriptionAttribute)), DescriptionAttribute)?.Description, value.ToString()),
                           Key .value = value
                       }
        ' Items are sorted by member name, not by numeric value or by the description shown.
        Dim AbsenceReasonDataSourceSorted = (From item In enumData
                                             Order By item.value.ToString).ToList()
        comboBox.DataSource = AbsenceReasonDataSourceSorted
        comboBox.DisplayMember = "Description"
        comboBox.ValueMember = "Value"

        For Each item In AbsenceReasonDataSourceSorted
            If item.value.ToString Is defaultSelection.ToString Then
                comboBox.SelectedItem = item
            End If
        Next
    End Sub

    Public Shared Function ReadExcelToDataTables(strFilePath As String, Optional blnIsFirstRowHeader As Boolean = True) As List(Of System.Data.DataTable)
        Dim lstDataTable As New List(Of System.Data.DataTable)
        Dim book As Workbook = Workbook.Load(strFilePath)

        For Each sheet As Worksheet In book.Worksheets
            Dim strSheetName As String = sheet.Name
            Dim dt As New Data.DataTable(strSheetName)
            Dim intLoopIndex As Integer = 0

            If blnIsFirstRowHeader Then
                intLoopIndex = 1
                ' Column names come from the first row's text. Each column's type comes from the
                ' type of that header cell's value, so the header row, not the data, decides the
                ' types.
                For Each cell As WorksheetCell In sheet.Rows(0).Cells
                    dt.Columns.Add(cell.GetText(), sheet.Rows(0).Cells(cell.ColumnIndex).Value.GetType())
                Next
            End If

            For i = intLoopIndex To sheet.Rows.Count - 1
                Dim lstRowValues As New List(Of Object)

                For Each cell As WorksheetCell In sheet.Rows(i).Cells
                    lstRowValues.Add(cell.Value)
                Next

                If lstRowValues.Count > 0 Then
                    ' A row whose values, joined with spaces, trim to nothing is blank and is
                    ' skipped.
                    Dim strRowValue As String = Join(lstRowValues.ToArray(), " ").Trim()
                    If strRowValue.Length > 0 Then
                        ' Without a header, columns are added on demand as Object with empty
                        ' names, which DataTable renames Column1, Column2 and so on. For example,
                        ' a first row of three values on an empty table adds three columns.
                        Do While Not blnIsFirstRowHeader AndAlso dt.Columns.Count < lstRowValues.Count
                            dt.Columns.Add(String.Empty, GetType(Object))
                        Loop
                        dt.Rows.Add(lstRowValues.ToArray)
                    End If

                End If
            Next
            lstDataTable.Add(dt)
        Next

        Return lstDataTable
    End Function

    Public Shared Function IsDateValid(objValue As Object) As Boolean
        Dim blnValue As Boolean = False
        Try
            Dim dtDateTime As DateTime
            If DateTime.TryParse(CType(objValue, String), dtDateTime) Then
                blnValue = True
            Else
                blnValue = False
            End If
        Catch ex As Exception
            Return blnValue
        End Try

        Return blnValue
    End Function

    ''' <summary>
    ''' Parsing goes through Decimal, so text such as "12.7" is accepted. CInt then rounds half to
    ''' even, so "12.5" gives 12 and "13.5" gives 14. A number such as "3000000000" overflows in
    ''' CInt, and the Catch returns intDefaultValue.
    ''' </summary>
    Public Shared Function ParseInteger(strValue As Object, Optional intDefaultValue As Integer = 0) As Integer
        Dim intValue As Integer = 0
        Try
            Dim decValue As New Decimal(intValue)
            If Decimal.TryParse(CType(strValue, String), decValue) Then
                intValue = CInt(decValue)
            Else
                intValue = intDefaultValue
            End If

            Return intValue

        Catch ex As Exception
            Return intDefaultValue
        End Try

    End Function

    ''' <summary>
    ''' Parsing uses Decimal, so exponent forms such as "1E3" fail and return objDefaultValue. A
    ''' parsed value is then widened to Double.
    ''' </summary>
    Public Shared Function ParseDouble(strValue As Object, Optional objDefaultValue As Double = 0) As Double
        Dim objValue As Double = 0
        Try
            Dim decValue As New Decimal(objValue)
            If Decimal.TryParse(CType(strValue, String), decValue) Then
                objValue = decValue
            Else
                objValue = objDefaultValue
            End If

            Return objValue
        Catch ex As Exception
            Return objDefaultValue
        End Try

    End Function

    ''' <summary>
    ''' Unlike ParseInteger, text with a fractional part such as "12.5" fails here and returns
    ''' objDefaultValue.
    ''' </summary>
    Public Shared Function ParseLong(strValue As Object, Optional objDefaultValue As Long = 0) As Long
        Dim objValue As Long = 0

        Try
            If Long.TryParse(CType(strValue, String), objValue) Then
                Return objValue
            Else
                Return objDefaultValue
            End If
        Catch ex As Exception
            Return objDefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Unparsable input gives 0, not a caller default. An intDecimalPlaces of -1 means no rounding;
    ''' otherwise rounding is half away from zero, so 2.345 at 2 places gives 2.35. Any other
    ''' negative count makes Math.Round throw, which the Catch turns into 0.
    ''' </summary>
    Public Shared Function ParseDecimal(strValue As Object, Optional intDecimalPlaces As Integer = -1) As Decimal
        Dim objValue As Decimal = New Decimal(0)
        Try
            If Decimal.TryParse(CType(strValue, String), objValue) Then

            Else
                objValue = 0
            End If

            If intDecimalPlaces <> -1 Then
                objValue = Math.Round(objValue, intDecimalPlaces, MidpointRounding.AwayFromZero)
            End If

        Catch ex As Exception
            objValue = 0
        End Try

        Return objValue
    End Function

    ''' <summary>
    ''' Only "True" and "False" (any case, with spaces trimmed) parse. Values such as "1", "yes" and
    ''' Nothing give False. A value that CType cannot convert to String throws to the caller.
    ''' </summary>
    Public Shared Function ParseBoolean(objValue As Object) As Boolean
        Dim blnValue As Boolean
        If Boolean.TryParse(CType(objValue, String), blnValue) Then
        Else
            blnValue = False
        End If

        Return blnValue
    End Function

    ''' <summary>
    ''' Unparsable text and values that cannot become a String both yield the time of the call.
    ''' </summary>
    Public Shared Function ParseDateTime(objValue As Object) As DateTime
        Dim dtDateTime As DateTime
        Try
            If DateTime.TryParse(CType(objValue, String), dtDateTime) Then

            Else
                dtDateTime = DateTime.Now
            End If
        Catch ex As Exception
            Return DateTime.Now
        End Try

        Return dtDateTime
    End Function

    ''' <summary>
    ''' A full path is returned as it is; any other folder is taken under the root (and the sub folder,
    ''' when one is given).
    ''' </summary>
    Public Shared Function GetCompleteFolderPath(strRootFolder As String, strSubFolder As String, strFolder As String) As String
        ' With root C:\EDI, an empty sub folder and "In", the result is C:\EDI\In; "D:\In" comes
        ' back unchanged.
        If IO.Path.IsPathRooted(strFolder) Then Return strFolder
        Return IO.Path.Combine(IO.Path.Combine(strRootFolder, strSubFolder), strFolder)
    End Function

    ''' <summary>
    ''' True when the folder exists, or was missing and has been created.
    ''' </summary>
    Public Shared Function CheckDirectory(strPath As String, Optional blnCreateIfMissing As Boolean = False) As Boolean
        ' A failed create throws to the caller. False comes only when the folder is missing and
        ' creation was not requested.
        If IO.Directory.Exists(strPath) Then Return True
        If blnCreateIfMissing Then IO.Directory.CreateDirectory(strPath)
        Return blnCreateIfMissing
    End Function

    ''' <summary>
    ''' Reads a CSV file into a table of that name; with a header row, it gives the column names.
    ''' </summary>
    Public Shared Function ReadTextFileToDataTable(strFilePath As String, strTableName As String, Optional blnIsFirstRowHeader As Boolean = True) As System.Data.DataTable
        Return Valtatia.Utils.Data.Csv.ReadCsvToDataTable(strFilePath, blnIsFirstRowHeader, strTableName)
    End Function

    ''' <summary>
    ''' Tries the delete up to intTries times, half a second apart; False when every try failed.
    ''' </summary>
    Public Shared Function DeleteFile(strFilePath As String, Optional intTries As Integer = 1) As Boolean
        ' A missing file counts as deleted, since File.Delete does not throw for it. With intTries
        ' 3, a locked file is tried three times, with two half-second waits, before False. An
        ' intTries of 0 or less returns False without trying.
        For i As Integer = 1 To intTries
            Try
                IO.File.Delete(strFilePath)
                Return True
            Catch ex As Exception
                If i < intTries Then Threading.Thread.Sleep(500)
            End Try
        Next
        Return False
    End Function
End Class
