using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The languages the parsers know; Vb is another name of VB.
	/// </summary>
	public enum ParserLanguageID {
		Unknown,
		CSharp,
		VB,
		Vb = VB,
		CPP,
		JavaScript,
		Html,
		Css,
		Xml
	}
	/// <summary>
	/// Maps the host's language ids ("CSharp", "Basic", "C/C++", "CSS", ...) to ParserLanguageID.
	/// </summary>
	public static class ParserLanguage {
		public static ParserLanguageID FromString(string languageId) {
			if(string.IsNullOrEmpty(languageId))
				return ParserLanguageID.Unknown;
			switch(languageId.ToUpperInvariant()) {
				case "CSHARP":
				case "C#":
					return ParserLanguageID.CSharp;
				case "BASIC":
				case "VB":
					return ParserLanguageID.VB;
				case "C/C++":
				case "CPP":
					return ParserLanguageID.CPP;
				case "JAVASCRIPT":
				case "JSCRIPT":
					return ParserLanguageID.JavaScript;
				case "HTML":
					return ParserLanguageID.Html;
				case "CSS":
					return ParserLanguageID.Css;
				case "XML":
					return ParserLanguageID.Xml;
			}
			return ParserLanguageID.Unknown;
		}
	}
}
