using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;

namespace Valtatia.Utils
{
	/// <summary>
	/// CsvWriter provides a means of writing CSV
	/// data into a file or data stream.
	/// </summary>
	public class CsvWriter : IDisposable
	{
		#region Class Variables
		/// <summary>
		/// Writer object.
		/// </summary>
		private StreamWriter m_swDest;

		/// <summary>
		/// Indicate whether the object was disposed.
		/// </summary>
		private bool m_blnDisposed = false;
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets or sets field delimiter character.
		/// </summary>
		/// <remarks>Default field separator is the comma character.</remarks>
		public char FieldDelimiter
		{
			get;
			set;
		} = ',';
		#endregion

		#region Constructor
		/// <summary>
		/// Constructs a CSV file writer.
		/// </summary>
		/// <param name="strFilePath">CSV file path.</param>
		public CsvWriter(string strFilePath)
		{
			m_swDest = new StreamWriter(strFilePath) { NewLine = "\r\n" };
		}

		/// <summary>
		/// Constructs a CSV data writer.
		/// </summary>
		/// <param name="sStream">CSV data stream.</param>
		public CsvWriter(Stream sStream)
		{
			m_swDest = new StreamWriter(sStream) { NewLine = "\r\n" };
		}
		#endregion

		#region Write methods
		/// <summary>
		/// Writes a single row to a CSV file.
		/// </summary>
		/// <param name="astrRow">A string[] representing the row.</param>
		public void WriteRow(string[] astrRow)
		{
			// Every field must be non-null, because EscapeCsvField calls Contains on it. Each row
			// ends with WriteLine, which writes CRLF (NewLine is set so in the constructors on every
			// platform); that is the line ending ReadRow splits on.
			m_swDest.WriteLine(string.Join(FieldDelimiter.ToString(), from strField in astrRow select EscapeCsvField(strField)));
		}

		/// <summary>
		/// Asynchronously writes a single row to a CSV file.
		/// </summary>
		/// <param name="astrRow">A string[] representing the row.</param>
		public async Task WriteRowAsync(string[] astrRow)
		{
			await m_swDest.WriteLineAsync(string.Join(FieldDelimiter.ToString(), from strField in astrRow select EscapeCsvField(strField)));
		}

		/// <summary>
		/// Encloses the field within quotation marks, if necessary
		/// </summary>
		/// <returns>Returns the escaped CSV version of the field, if necessary</returns>
		private string EscapeCsvField(string strField)
		{
			bool blnEscapingNeeded = false;

			// When a field holds a quote, each quote is doubled and the whole field is wrapped.
			// For example, a"b becomes "a""b", which UnescapeCsvField reverses.
			if (strField.Contains("\""))
			{
				//String contains quotes - escape each quote and then escape the field.
				strField = strField.Replace("\"", "\"\"");
				blnEscapingNeeded = true;
			}
			else
			{
				//String does not contain quotes, but may require escaping
				//due to the presence of delimiters or line breaks.
				blnEscapingNeeded = strField.Contains(FieldDelimiter.ToString()) || strField.Contains("\r") || strField.Contains("\n");
			}

			if (blnEscapingNeeded)
			{
				return "\"" + strField + "\"";
			}
			return strField;
		}
		#endregion

		#region IDisposable Support
		/// <summary>
		/// Release resources
		/// </summary>
		/// <param name="disposing">Flag indicating whether to dispose managed resources.</param>
		protected virtual void Dispose(bool disposing)
		{
			if (!m_blnDisposed)
			{
				if (disposing && m_swDest != null)
				{
					// Disposing the StreamWriter flushes buffered output and closes the underlying
					// file or stream.
					m_swDest.Dispose();
					m_swDest = null;
				}

				m_blnDisposed = true;
			}
		}

		/// <summary>
		/// Release resources.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion
	}
}
