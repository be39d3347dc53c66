/*
 * Tests CsvReader, CsvWriter and the static Csv helpers that move a DataTable to and from CSV.
 * Each is run over in-memory streams and over temporary files, in both sync and async forms.
 * Readers and writers take their FieldDelimiter in an object initializer. Csv.FieldDelimiter is
 * static, so it is shared by every test, and the one test that changes it restores the comma in a
 * finally block.
 */
using System;
using System.Data;
using System.IO;
using System.Text;
using System.Threading.Tasks;
using Valtatia.Utils.Data;
using Xunit;

namespace Valtatia.Utils.Tests
{
	public class CsvTests
	{
		/// <summary>
		/// Wraps literal text as UTF-8 bytes to feed a reader; the writer tests decode their output
		/// with the same encoding.
		/// </summary>
		static MemoryStream Text(string s) => new MemoryStream(Encoding.UTF8.GetBytes(s));

		[Fact]
		public void ReaderSplitsQuotedFieldsAndRowsFromStream()
		{
			// The input holds a plain field, a quoted comma, a doubled quote that collapses to
			// one, and a quoted CRLF that stays inside its field instead of ending the row.
			using (var r = new CsvReader(Text("a,\"b,c\",\"d\"\"e\",\"f\r\ng\"\r\nh\ni,j")))
			{
				Assert.Equal(new[] { "a", "b,c", "d\"e", "f\r\ng" }, r.ReadRow());
				Assert.False(r.EndOfStream);
				// a lone LF stays in the field; the last row needs no final CRLF
				Assert.Equal(new[] { "h\ni", "j" }, r.ReadRow());
				Assert.True(r.EndOfStream);
				// A read after the end is expected to give one empty field, not null or an empty
				// array.
				Assert.Equal(new[] { "" }, r.ReadRow());
			}
		}

		[Fact]
		public async Task ReaderReadsFileAsyncWithItsFieldDelimiter()
		{
			string path = Path.GetTempFileName();
			File.WriteAllText(path, "a;\"b;c\";d,e\r\nf;g\r\n");
			using (var r = new CsvReader(path) { FieldDelimiter = ';' })
			{
				Assert.Equal(new[] { "a", "b;c", "d,e" }, await r.ReadRowAsync());
				Assert.Equal(new[] { "f", "g" }, await r.ReadRowAsync());
				Assert.True(r.EndOfStream);
			}
			File.Delete(path);
		}

		[Fact]
		public void WriterQuotesOnItsFieldDelimiterQuotesAndLineBreaks()
		{
			var ms = new MemoryStream();
			using (var w = new CsvWriter(ms) { FieldDelimiter = ';' })
			{
				w.WriteRow(new[] { "p;q", "r" });
				w.WriteRow(new[] { "a,b", "c\"d", "e\nf" });
			}
			// A field is quoted only when it holds ';', a quote or a line break, so the comma in
			// a,b stays bare; every row ends with CRLF.
			Assert.Equal("\"p;q\";r\r\na,b;\"c\"\"d\";\"e\nf\"\r\n", Encoding.UTF8.GetString(ms.ToArray()));
		}

		[Fact]
		public async Task WriterWritesFileAsync()
		{
			string path = Path.GetTempFileName();
			using (var w = new CsvWriter(path))
			{
				await w.WriteRowAsync(new[] { "x", "y,z" });
				await w.WriteRowAsync(new[] { "", "w" });
			}
			// The empty first field is written as nothing before the comma, not as a quoted empty
			// string.
			Assert.Equal("x,\"y,z\"\r\n,w\r\n", File.ReadAllText(path));
			File.Delete(path);
		}

		static DataTable Sample()
		{
			var t = new DataTable();
			t.Columns.Add("Name");
			t.Columns.Add("Note");
			t.Rows.Add("Ann", "says \"hi\", then\r\nleaves");
			t.Rows.Add("Bob", null);
			return t;
		}

		[Fact]
		public void DataTableRoundTripsThroughStreamWithHeader()
		{
			var ms = new MemoryStream();
			Csv.WriteDataTableToCsv(Sample(), ms);
			// The read uses a new stream over the written bytes, so it starts at position zero;
			// true takes column names from the first row.
			DataTable t = Csv.ReadCsvToDataTable(new MemoryStream(ms.ToArray()), true, "People");

			Assert.Equal("People", t.TableName);
			Assert.Equal(new[] { "Name", "Note" }, new[] { t.Columns[0].ColumnName, t.Columns[1].ColumnName });
			Assert.Equal(new object[] { "Ann", "says \"hi\", then\r\nleaves" }, t.Rows[0].ItemArray);
			// a null cell is written empty and comes back as an empty string
			Assert.Equal(new object[] { "Bob", "" }, t.Rows[1].ItemArray);
		}

		[Fact]
		public async Task DataTableRoundTripsThroughFileAsyncWithoutHeader()
		{
			string path = Path.GetTempFileName();
			await Csv.WriteDataTableToCsvAsync(Sample(), path, false);
			Assert.StartsWith("Ann,", File.ReadAllText(path));

			DataTable t = await Csv.ReadCsvToDataTableAsync(path, false);
			// Columns without a header are named Column plus their zero-based index.
			Assert.Equal(new[] { "Column0", "Column1" }, new[] { t.Columns[0].ColumnName, t.Columns[1].ColumnName });
			Assert.Equal(2, t.Rows.Count);
			Assert.Equal("Bob", t.Rows[1][0]);
			File.Delete(path);
		}

		[Fact]
		public void DataTableRoundTripsThroughStreamWithCsvFieldDelimiter()
		{
			Csv.FieldDelimiter = ';';
			try
			{
				var ms = new MemoryStream();
				Csv.WriteDataTableToCsv(Sample(), ms);
				Assert.StartsWith("Name;Note\r\nAnn;\"says", Encoding.UTF8.GetString(ms.ToArray()));

				DataTable t = Csv.ReadCsvToDataTable(new MemoryStream(ms.ToArray()));
				Assert.Equal(new[] { "Name", "Note" }, new[] { t.Columns[0].ColumnName, t.Columns[1].ColumnName });
				Assert.Equal(new object[] { "Ann", "says \"hi\", then\r\nleaves" }, t.Rows[0].ItemArray);
			}
			finally
			{
				Csv.FieldDelimiter = ',';
			}
		}

		[Fact]
		public void ReadingAddsColumnsForWideRowsAndLeavesShortRowsNull()
		{
			// The header names two columns but the first row has four fields, so two columns are
			// added; the second row has one field.
			DataTable t = Csv.ReadCsvToDataTable(new CsvReader(Text("A;B\r\n1;2;3;4\r\n5")) { FieldDelimiter = ';' });

			Assert.Equal(new[] { "A", "B", "Column2", "Column3" }, new[] { t.Columns[0].ColumnName, t.Columns[1].ColumnName, t.Columns[2].ColumnName, t.Columns[3].ColumnName });
			Assert.Equal(new object[] { "1", "2", "3", "4" }, t.Rows[0].ItemArray);
			Assert.Equal(new object[] { "5", DBNull.Value, DBNull.Value, DBNull.Value }, t.Rows[1].ItemArray);

			DataTable empty = Csv.ReadCsvToDataTable(Text(""));
			Assert.Equal(0, empty.Columns.Count + empty.Rows.Count);
			// A repeated header name is expected to raise the DataTable's DuplicateNameException.
			Assert.Throws<DuplicateNameException>(() => Csv.ReadCsvToDataTable(Text("A,A\r\n")));
		}
	}
}
