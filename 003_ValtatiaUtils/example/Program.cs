using System;
using System.Data;
using System.IO;
using Valtatia.Utils.Data;

// Writes a small DataTable to a CSV file and reads it back, printing the rows that come back.
class Program
{
	static void Main()
	{
		var table = new DataTable("Items");
		table.Columns.Add("Code");
		table.Columns.Add("Description");
		table.Rows.Add("A100", "Tea, green");
		table.Rows.Add("B200", "12\" ruler");

		string path = Path.Combine(Path.GetTempPath(), "items.csv");
		Csv.WriteDataTableToCsv(table, path);
		Console.Write(File.ReadAllText(path));

		DataTable back = Csv.ReadCsvToDataTable(path, true, "Items");
		Console.WriteLine("Read back into " + back.TableName + ":");
		foreach (DataRow row in back.Rows)
			Console.WriteLine(string.Join(" | ", row.ItemArray));
		File.Delete(path);
	}
}
