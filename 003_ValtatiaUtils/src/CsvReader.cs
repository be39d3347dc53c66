using System;
using System.IO;
using System.Text;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Valtatia.Utils
{
	/// <summary>
	/// CsvReader class provides a means of reading
	/// CSV data from a file or data stream.
	/// </summary>
	public class CsvReader : IDisposable
	{
		#region Class Variables
		/// <summary>
		/// Reader object.
		/// </summary>
		private StreamReader m_srSource;

		/// <summary>
		/// Indicate whether the object was disposed.
		/// </summary>
		private bool m_blnDisposed = false;
		#endregion

		#region Public Properties
		/// <summary>
		/// Returns a value indicating whether the end of the
		/// CSV file or data stream has been reached.
		/// </summary>
		/// <returns>Value indicating whether the end of the
		/// CSV file or data stream has been reached.</returns>
		public bool EndOfStream
		{
			get { return m_srSource.EndOfStream; }
		}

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
		/// Constructs a CSV file reader.
		/// </summary>
		/// <param name="strFilePath">CSV file path.</param>
		public CsvReader(string strFilePath)
		{
			m_srSource = new StreamReader(strFilePath);
		}

		/// <summary>
		/// Constructs a CSV data reader.
		/// </summary>
		/// <param name="sStream">CSV data stream.</param>
		public CsvReader(Stream sStream)
		{
			m_srSource = new StreamReader(sStream);
		}
		#endregion

		#region Read methods
		/// <summary>
		/// Reads a single row as string[] from the data stream.
		/// </summary>
		/// <returns>Returns the fields of the row; a single empty field if the end of stream is reached.</returns>
		public string[] ReadRow()
		{
			char chrChar;
			List<string> lstOutput = new List<string>();
			StringBuilder sbBuffer = new StringBuilder();
			bool blnQuoting = false;

			while (!m_srSource.EndOfStream)
			{
				// EndOfStream is checked first, so the cast never sees the -1 that Read returns at
				// the end.
				chrChar = (char)m_srSource.Read();
				// Only a CR followed by LF ends a row. A lone CR or LF stays inside the field.
				// Peek looks ahead without consuming the LF.
				bool blnEol = chrChar == '\r' && (char)m_srSource.Peek() == '\n';

				if (chrChar == '"')
				{
					// The quote is kept in the buffer so UnescapeCsvField can strip the outer pair
					// later. A doubled quote toggles the state twice, which leaves it unchanged.
					blnQuoting = !blnQuoting;
					sbBuffer.Append(chrChar);
				}
				else if (chrChar == FieldDelimiter && !blnQuoting)
				{
					lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
					sbBuffer.Clear();
				}
				else if (blnEol && !blnQuoting)
				{
					// The LF is consumed here so that the next row does not start with it.
					m_srSource.Read(); // skip the \n
					lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
					return lstOutput.ToArray();
				}
				else
				{
					sbBuffer.Append(chrChar);
				}
			}
			// At end of stream the pending field is always added, even when it is empty. An
			// exhausted stream therefore yields one empty field, and input without a final CRLF
			// still returns its last row.
			lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
			return lstOutput.ToArray();
		}

		/// <summary>
		/// Asynchronously reads a single row as string[] from the data stream.
		/// </summary>
		/// <returns>Returns the fields of the row; a single empty field if the end of stream is reached.</returns>
		public async Task<string[]> ReadRowAsync()
		{
			char[] achrChars = new char[1];
			List<string> lstOutput = new List<string>();
			StringBuilder sbBuffer = new StringBuilder();
			bool blnQuoting = false;

			while (!m_srSource.EndOfStream)
			{
				// This reads one character per await into a one-slot buffer. Peek and the LF skip
				// below stay synchronous on the same reader.
				await m_srSource.ReadAsync(achrChars,0,1);
				char chrChar = achrChars[0];
				bool blnEol = chrChar == '\r' && (char)m_srSource.Peek() == '\n';

				if (chrChar == '"')
				{
					blnQuoting = !blnQuoting;
					sbBuffer.Append(chrChar);
				}
				else if (chrChar == FieldDelimiter && !blnQuoting)
				{
					lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
					sbBuffer.Clear();
				}
				else if (blnEol && !blnQuoting)
				{
					m_srSource.Read(); // skip the \n
					lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
					return lstOutput.ToArray();
				}
				else
				{
					sbBuffer.Append(chrChar);
				}
			}
			lstOutput.Add(UnescapeCsvField(sbBuffer.ToString()));
			return lstOutput.ToArray();
		}

		/// <summary>
		/// Parses escape sequences, if necessary.
		/// </summary>
		private static string UnescapeCsvField(string strField)
		{
			// The field is unwrapped only when it both starts and ends with a quote. For example,
			// "a""b" becomes a"b, while a"b stays as it is. A lone quote is left as it is because
			// the length must be at least 2.
			if (strField.Length >= 2 && strField.StartsWith("\"") && strField.EndsWith("\""))
			{
				return strField.Substring(1, strField.Length - 2).Replace("\"\"", "\"");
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
				// Disposing the StreamReader also closes the file or the stream it was given.
				if (disposing && m_srSource != null)
				{
					m_srSource.Dispose();
					m_srSource = null;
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
