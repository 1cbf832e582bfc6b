using System;
using System.Net;
using System.Text;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// An HTML report of how an actual text differs from the expected one, line by line, for a failed
	/// assertion's message: the lines both share (their longest common run) are kept, the others are shown
	/// as taken out of the expected text (-) or put into the actual one (+).
	/// </summary>
	public static class ComparisonReportHelper
	{
		static string[] SplitLines(string text)
		{
			if (text == null)
				return new string[0];
			return text.Split(new string[] { "\r\n", "\n", "\r" }, StringSplitOptions.None);
		}

		static void AppendLine(StringBuilder html, string mark, string tag, int lineNumber, string line, bool showLineNumbers)
		{
			if (tag != null)
				html.AppendFormat("<{0}>", tag);
			if (showLineNumbers)
				html.AppendFormat("{0,4} ", lineNumber);
			html.Append(mark).Append(' ').Append(WebUtility.HtmlEncode(line));
			if (tag != null)
				html.AppendFormat("</{0}>", tag);
			html.Append("\r\n");
		}

		/// <summary>
		/// The report; empty when the two texts are the same. A kept or removed line is numbered as it
		/// stands in the expected text, an added one as it stands in the actual text.
		/// </summary>
		public static string GetHTMLReport(string expected, string actual, bool showLineNumbers)
		{
			if (string.Equals(expected, actual))
				return string.Empty;
			string[] expectedLines = SplitLines(expected);
			string[] actualLines = SplitLines(actual);
			// common[i, j]: how many lines the expected lines from i and the actual lines from j share, in order.
			int[,] common = new int[expectedLines.Length + 1, actualLines.Length + 1];
			for (int i = expectedLines.Length - 1; i >= 0; i--)
				for (int j = actualLines.Length - 1; j >= 0; j--)
					common[i, j] = expectedLines[i] == actualLines[j] ? common[i + 1, j + 1] + 1 : Math.Max(common[i + 1, j], common[i, j + 1]);

			StringBuilder html = new StringBuilder("<pre>\r\n");
			int e = 0, a = 0;
			while (e < expectedLines.Length || a < actualLines.Length)
			{
				if (e < expectedLines.Length && a < actualLines.Length && expectedLines[e] == actualLines[a])
				{
					AppendLine(html, " ", null, e + 1, expectedLines[e], showLineNumbers);
					e++;
					a++;
				}
				else if (e < expectedLines.Length && (a == actualLines.Length || common[e + 1, a] >= common[e, a + 1]))
				{
					AppendLine(html, "-", "del", e + 1, expectedLines[e], showLineNumbers);
					e++;
				}
				else
				{
					AppendLine(html, "+", "ins", a + 1, actualLines[a], showLineNumbers);
					a++;
				}
			}
			html.Append("</pre>");
			return html.ToString();
		}
	}
}
