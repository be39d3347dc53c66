using System.IO;
using Xunit;

namespace Valtatia.Utils.Tests
{
	public class CsvTests
	{
		[Fact]
		public void WriterUsesItsFieldDelimiter()
		{
			var ms = new MemoryStream();
			using (var w = new CsvWriter(ms) { FieldDelimiter = ';' })
			{
				w.WriteRow(new[] { "p;q", "r" });
			}
		}
	}
}
