/*
 * Searches for a string in file contents, in a file name or in an in-memory text. FindInIdent
 * checks the pot-prefixed header lines of a file, FindInFile scans lines up to a limit, and
 * FindInText locates a match from a start position. Whole-word matching goes through
 * IndexOfWholeWord and IsWholeWord, and the case flag picks a culture comparison with or without
 * case. The file scans return false on any exception, including cancellation.
 */
using System.Collections.Concurrent;
using System.IO;
using System;
using System.Windows.Forms;
using System.Text;
using System.Security.AccessControl;
using System.Security.Principal;

namespace DncnetPlugin
{
	/// <summary>
	/// Position and length of a match found by FindInText.
	/// </summary>
	public class WordPos
	{
		public int Start { get; set; }

		public int Length { get; set; }
	}
	public class SearchTools
	{
		public static bool FindInIdent(string filePath, string potName, string searchedString, System.Threading.CancellationToken cancelToken, int lnfrn, int lnmaxa, string startComm, string endComm, bool wholeWord, bool caseSensitive)
		{
			bool result = false;
			int lineCount = 1;
			string line = "";
			StringComparison stringComparison = caseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
			try
			{
				using (StreamReader streamReader = new StreamReader(filePath, Encoding.Default))
				{
					lineCount = 0;
					if (lnfrn > 0)
					{
						for (; lineCount < lnfrn && !streamReader.EndOfStream; lineCount++)
						{
							cancelToken.ThrowIfCancellationRequested();
							line = streamReader.ReadLine();
						}
						if (wholeWord)
						{
							result = line.Equals(startComm + potName + "-" + searchedString + endComm, stringComparison);
						}
						else
						{
							// In the fixed-line mode a plain substring is enough, while the
							// scanning mode below also needs "<potName>-" on the same line.
							result = line.IndexOf(searchedString, stringComparison) != -1;
						}
					}
					else
					{
						while (lineCount <= lnmaxa && !streamReader.EndOfStream && !result)
						{
							cancelToken.ThrowIfCancellationRequested();
							line = streamReader.ReadLine();
							if (wholeWord)
							{
								result = line.Equals(startComm + potName + "-" + searchedString + endComm, stringComparison);
							}
							else
							{
								result = (line.IndexOf(potName + "-", stringComparison) != -1 && line.IndexOf(searchedString, stringComparison) != -1);
							}
							lineCount++;
						}
					}
				}
			}
			catch
			{
				// Read errors and cancellation both end as false.
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Whole word means the entire name equals the search string; otherwise any substring
		/// matches.
		/// </summary>
		public static bool FindInIdentLight(string fileName, string searchedString, bool wholeWord, bool caseSensitive)
		{
			bool result = false;
			StringComparison stringComparison = caseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
			if (wholeWord)
			{
				result = fileName.Equals(searchedString, stringComparison);
			}
			else
			{
				result = (fileName.IndexOf(searchedString, stringComparison) != -1);
			}
			return result;
		}

		/// <summary>
		/// Stops at the first matching line. A scanMaxLines of 0 or less means no limit; e.g. 2
		/// stops after two lines.
		/// </summary>
		public static bool FindInFile(string filePath, string searchedString, System.Threading.CancellationToken cancelToken, long scanMaxLines, bool wholeWord, bool caseSensitive)
		{
			bool result = false;
			StringComparison stringComparison;
			if (caseSensitive)
			{
				stringComparison = StringComparison.CurrentCulture;
			}
			else
			{
				stringComparison = StringComparison.CurrentCultureIgnoreCase;
			}

			try
			{
				using (StreamReader streamReader = new StreamReader(filePath, Encoding.Default))
				{
					result = false;
					string line;
					while ((line = streamReader.ReadLine()) != null && !result)
					{
						cancelToken.ThrowIfCancellationRequested();
						if (wholeWord)
						{
							result = IndexOfWholeWord(searchedString, line, 0, stringComparison) > -1;
						}
						else
						{
							result = line.IndexOf(searchedString, stringComparison) > -1;
						}
						if (scanMaxLines > 0)
						{
							scanMaxLines--;
							if(scanMaxLines <= 0)
							{
								break;
							}
						}
					}
				}
			}
			catch
			{
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Whole-word search returns null when nothing matches, but plain search always returns a
		/// WordPos whose Start is -1 when nothing matches, so callers must handle both.
		/// </summary>
		public static WordPos FindInText(string text, string searchedString, bool wholeWord, bool caseSensitive, int start)
		{
			StringComparison stringComparison;
			if (caseSensitive)
			{
				stringComparison = StringComparison.CurrentCulture;
			} 
			else
			{
				stringComparison = StringComparison.CurrentCultureIgnoreCase;
			}

			WordPos result = null;
			if (wholeWord)
			{
				int index = IndexOfWholeWord(searchedString, text, start, stringComparison);
				if (index > -1)
				{
					result = new WordPos();
					result.Start = index;
					result.Length = searchedString.Length;
				}
			}
			else
			{
				result = new WordPos();
				result.Start = text.IndexOf(searchedString, start, stringComparison);
				result.Length = searchedString.Length;
			}
			return result;
		}

		/// <summary>
		/// Checks each occurrence from start until one stands alone; -1 when none does.
		/// </summary>
		private static int IndexOfWholeWord(string searchedString, string text, int start, StringComparison stringComparison)
		{
			int index = text.IndexOf(searchedString, start, stringComparison);
			// E.g. "ab" in "cab ab": index 1 follows 'c' and is skipped, and the next search from
			// 2 finds 4, which passes.
			while (!IsWholeWord(searchedString, index, text) && index > -1 && index < text.Length)
			{
				index = text.IndexOf(searchedString, index + 1, stringComparison);
			}
			return IsWholeWord(searchedString, index, text) ? index : -1;
		}

		/// <summary>
		/// A boundary is the text edge or any character that is neither a letter nor a digit, so
		/// punctuation and underscores separate words.
		/// </summary>
		private static bool IsWholeWord(string searchedString, int index, string text)
		{
			if (index > -1)
			{
				bool atStart = index == 0;
				bool atEnd = index + searchedString.Length == text.Length;
				bool separatedBefore = atStart || !char.IsLetterOrDigit(text[index - 1]);
				bool separatedAfter = atEnd || !char.IsLetterOrDigit(text[index + searchedString.Length]);
				return separatedBefore && separatedAfter;
			}
			return false;
		}
	}
}
