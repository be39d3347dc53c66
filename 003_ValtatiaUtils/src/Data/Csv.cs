using System.Data;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.IO;

namespace Valtatia.Utils.Data
{
	/// <summary>
	/// Provides methods to read and write data tables from and to comma separated values.
	/// see http://en.wikipedia.org/wiki/Comma-separated_values
	/// </summary>
	public static class Csv
	{
		/// <summary>
		/// Reads a CSV file into a datatable.
		/// </summary>
		/// <param name="strFilePath">
		/// Specifies a file to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the source has a header row explicitly naming
		/// the fields in the data or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static DataTable ReadCsvToDataTable(string strFilePath, bool blnHasHeaderRow = true, string strTableName = "")
		{
			using (CsvReader crReader = new CsvReader(strFilePath) { FieldDelimiter = FieldDelimiter })
			{
				// The using block disposes the reader after the table is built, which closes the
				// file.
				return ReadCsvToDataTable(crReader, blnHasHeaderRow, strTableName);
			}
		}

		/// <summary>
		/// Read a CSV file into a datatable asynchronously.
		/// </summary>
		/// <param name="strFilePath">
		/// Specifies a file to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the source has a header row explicitly naming
		/// the fields in the data or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static async Task<DataTable> ReadCsvToDataTableAsync(string strFilePath, bool blnHasHeaderRow = true, string strTableName = "")
		{
			using (CsvReader crReader = new CsvReader(strFilePath) { FieldDelimiter = FieldDelimiter })
			{
				// The await sits inside the using block so the reader stays open until reading
				// finishes.
				return await ReadCsvToDataTableAsync(crReader, blnHasHeaderRow, strTableName);
			}
		}

		/// <summary>
		/// Writes a datatable in CSV format to a file.
		/// </summary>
		/// <param name="dtTable">
		/// The DataTable object to serialize into a CSV.
		/// </param>
		/// <param name="strFilePath">
		/// The path to write the serialized form of the table into.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether the CSV file to be created should have a
		/// header row explicitly naming the fields in the data or not.
		/// </param>
		public static void WriteDataTableToCsv(DataTable dtTable, string strFilePath, bool blnWriteHeaderRow = true)
		{
			using (CsvWriter cwWriter = new CsvWriter(strFilePath) { FieldDelimiter = FieldDelimiter })
			{
				WriteDataTableToCsv(dtTable, cwWriter, blnWriteHeaderRow);
			}
		}

		/// <summary>
		/// Writes a datatable in CSV format to a file asynchronously.
		/// </summary>
		/// <param name="dtTable">
		/// The DataTable object to serialize into a CSV.
		/// </param>
		/// <param name="strFilePath">
		/// The path to write the serialized form of the table into.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether the CSV file to be created should have a
		/// header row explicitly naming the fields in the data or not.
		/// </param>
		public static async Task WriteDataTableToCsvAsync(DataTable dtTable, string strFilePath, bool blnWriteHeaderRow = true)
		{
			using (CsvWriter cwWriter = new CsvWriter(strFilePath) { FieldDelimiter = FieldDelimiter })
			{
				await WriteDataTableToCsvAsync(dtTable, cwWriter, blnWriteHeaderRow);
			}
		}

		/// <summary>
		/// Reads a CSV data stream into a datatable.
		/// </summary>
		/// <param name="sStream">
		/// Specifies a data stream to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the source has a header row explicitly naming
		/// the fields in the data or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static DataTable ReadCsvToDataTable(Stream sStream, bool blnHasHeaderRow = true, string strTableName = "")
		{
			// Disposing the reader here also closes the caller's stream.
			using(CsvReader crReader = new CsvReader(sStream) { FieldDelimiter = FieldDelimiter })
			{
				return ReadCsvToDataTable(crReader, blnHasHeaderRow, strTableName);
			}
		}

		/// <summary>
		/// Read a CSV data stream into a datatable asynchronously.
		/// </summary>
		/// <param name="sStream">
		/// Specifies a data stream to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the source has a header row explicitly naming
		/// the fields in the data or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static async Task<DataTable> ReadCsvToDataTableAsync(Stream sStream, bool blnHasHeaderRow = true, string strTableName = "")
		{
			using (CsvReader crReader = new CsvReader(sStream) { FieldDelimiter = FieldDelimiter })
			{
				return await ReadCsvToDataTableAsync(crReader, blnHasHeaderRow, strTableName);
			}
		}

		/// <summary>
		/// Writes a datatable in CSV format to a data stream.
		/// </summary>
		/// <param name="dtTable">
		/// The DataTable object to serialize into a CSV.
		/// </param>
		/// <param name="sStream">
		/// The data stream to write the serialized form of the table into.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether the CSV data to be written should have a
		/// header row explicitly naming the fields in the data or not.
		/// </param>
		public static void WriteDataTableToCsv(DataTable dtTable, Stream sStream, bool blnWriteHeaderRow = true)
		{
			// Disposing the writer here flushes and closes the caller's stream.
			using (CsvWriter cwWriter = new CsvWriter(sStream) { FieldDelimiter = FieldDelimiter })
			{
				WriteDataTableToCsv(dtTable, cwWriter, blnWriteHeaderRow);
			}
		}

		/// <summary>
		/// Writes a datatable in CSV format to a data stream asynchronously.
		/// </summary>
		/// <param name="dtTable">
		/// The DataTable object to serialize into a CSV.
		/// </param>
		/// <param name="sStream">
		/// The data stream to write the serialized form of the table into.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether the CSV data to be written should have a
		/// header row explicitly naming the fields in the data or not.
		/// </param>
		public static async Task WriteDataTableToCsvAsync(DataTable dtTable, Stream sStream, bool blnWriteHeaderRow = true)
		{
			using (CsvWriter cwWriter = new CsvWriter(sStream) { FieldDelimiter = FieldDelimiter })
			{
				await WriteDataTableToCsvAsync(dtTable, cwWriter, blnWriteHeaderRow);
			}
		}

		/// <summary>
		/// Reads a CSV data stream into a datatable.
		/// </summary>
		/// <param name="crReader">
		/// Specifies a data stream to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the first row in the source contains
		/// field names or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static DataTable ReadCsvToDataTable(CsvReader crReader, bool blnHasHeaderRow = true, string strTableName = "")
		{
			string[] astrData;
			bool blnHeader = blnHasHeaderRow;
			DataTable dtOutput = new DataTable(strTableName);

			// The loop runs on EndOfStream, so empty input gives a table with no columns and no
			// rows. A final CRLF adds no extra empty row.
			while (!crReader.EndOfStream)
			{
				astrData = crReader.ReadRow();

				if (blnHeader)
				{
					// Each header field becomes a column name. A repeated name throws
					// DuplicateNameException from the column collection.
					foreach (string strFldName in astrData)
					{
						dtOutput.Columns.Add(strFldName);
					}
					blnHeader = false;
				}
				else
				{
					int intInd;
					// Rows wider than the known columns get extra columns named Column plus the
					// zero-based index. For example, two header columns and a four-field row add
					// Column2 and Column3. Such a name clashes with a header column of the same
					// name.
					for (intInd = 0; intInd < astrData.Length; intInd++)
					{
						if (dtOutput.Columns.Count <= intInd)
						{
							dtOutput.Columns.Add("Column" + intInd.ToString());
						}
					}
					// A row with fewer fields than columns leaves the remaining cells null. The
					// loop above guarantees the row is never wider than the columns.
					dtOutput.Rows.Add(astrData);
				}
			}
			return dtOutput;
		}

		/// <summary>
		/// Read a CSV data stream into a datatable asynchronously.
		/// </summary>
		/// <param name="crReader">
		/// Specifies a data stream to read data from.
		/// </param>
		/// <param name="blnHasHeaderRow">
		/// Determines whether the first row in the source contains
		/// field names or not.
		/// </param>
		/// <param name="strTableName">
		/// The name for the data table to be populated from
		/// the source format.
		/// </param>
		public static async Task<DataTable> ReadCsvToDataTableAsync(CsvReader crReader, bool blnHasHeaderRow = true, string strTableName = "")
		{
			bool blnHeader = blnHasHeaderRow;
			DataTable dtOutput = new DataTable(strTableName);

			while (!crReader.EndOfStream)
			{
				string[] astrData = await crReader.ReadRowAsync();

				if (blnHeader)
				{
					foreach (string strFldName in astrData)
					{
						dtOutput.Columns.Add(strFldName);
					}
					blnHeader = false;
				}
				else
				{
					int intInd;
					// As in the synchronous version, missing columns are created before Rows.Add,
					// which would otherwise throw on a row wider than the table.
					for (intInd = 0; intInd < astrData.Length; intInd++)
					{
						if (dtOutput.Columns.Count <= intInd)
						{
							dtOutput.Columns.Add("Column" + intInd.ToString());
						}
					}
					dtOutput.Rows.Add(astrData);
				}
			}
			return dtOutput;
		}

		/// <summary>
		/// Serializes a datatable as CSV.
		/// </summary>
		/// <param name="dtTable">
		/// The datatable to write as CSV
		/// </param>
		/// <param name="cwWriter">
		/// The CSV writer to write data to.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether header should include field names or not.
		/// </param>
		public static void WriteDataTableToCsv(DataTable dtTable, CsvWriter cwWriter, bool blnWriteHeaderRow = true)
		{
			List<string> lstLine = new List<string>();

			// The header is written before any data row, from the column names in collection
			// order.
			if (blnWriteHeaderRow)
			{
				lstLine.Clear();
				foreach (DataColumn dcColumn in dtTable.Columns)
				{
					lstLine.Add(dcColumn.ColumnName);
				}
				cwWriter.WriteRow(lstLine.ToArray());
			}

			foreach (DataRow drRow in dtTable.Rows)
			{
				lstLine.Clear();
				foreach (DataColumn dcColumn in dtTable.Columns)
				{
					// Null cells are written as empty fields. Reading the file back gives empty
					// strings, not DBNull.
					if (drRow.IsNull(dcColumn))
					{
						lstLine.Add(string.Empty);
					}
					else
					{
						// ToString formats numbers and dates with the current culture, so the text
						// can differ between machines.
						lstLine.Add(drRow[dcColumn].ToString());
					}
				}
				cwWriter.WriteRow(lstLine.ToArray());
			}
		}

		/// <summary>
		/// Serializes a datatable as CSV asynchronously.
		/// </summary>
		/// <param name="dtTable">
		/// The datatable to write as CSV
		/// </param>
		/// <param name="cwWriter">
		/// The CSV writer to write data to.
		/// </param>
		/// <param name="blnWriteHeaderRow">
		/// Determines whether header should include field names or not.
		/// </param>
		public static async Task WriteDataTableToCsvAsync(DataTable dtTable, CsvWriter cwWriter, bool blnWriteHeaderRow = true)
		{
			List<string> lstLine = new List<string>();

			if (blnWriteHeaderRow)
			{
				lstLine.Clear();
				foreach (DataColumn dcColumn in dtTable.Columns)
				{
					lstLine.Add(dcColumn.ColumnName);
				}
				// Each row is awaited in turn, so rows reach the writer in table order.
				await cwWriter.WriteRowAsync(lstLine.ToArray());
			}

			foreach (DataRow drRow in dtTable.Rows)
			{
				lstLine.Clear();
				foreach (DataColumn dcColumn in dtTable.Columns)
				{
					if (drRow.IsNull(dcColumn))
					{
						lstLine.Add(string.Empty);
					}
					else
					{
						lstLine.Add(drRow[dcColumn].ToString());
					}
				}
				await cwWriter.WriteRowAsync(lstLine.ToArray());
			}
		}

		/// <summary>
		/// Gets or sets field delimiter character.
		/// </summary>
		/// <remarks>Default field separator is the comma character.</remarks>
		public static char FieldDelimiter
		{
			get;
			set;
		} = ',';
	}
}
