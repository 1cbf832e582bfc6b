using System;
using System.IO;
using System.Xml;

namespace DevExpress.ZenmeRix.Helpers {
	/// <summary>
	/// What the solution's project files say of a project.
	/// </summary>
	public static class SolutionUtils {
		/// <summary>
		/// The project type GUIDs of the project (its ProjectTypeGuids, ';'-separated); empty when its file names
		/// none or can't be read.
		/// </summary>
		public static string GetProjectTypeGuids(EnvDTE.Project project) {
			string path = project != null ? project.FullName : null;
			if(string.IsNullOrEmpty(path) || !File.Exists(path))
				return string.Empty;
			XmlDocument document = new XmlDocument();
			document.XmlResolver = null;
			try {
				document.Load(path);
			} catch(XmlException) {
				return string.Empty;
			} catch(IOException) {
				return string.Empty;
			}
			foreach(XmlNode node in document.GetElementsByTagName("ProjectTypeGuids"))
				if(!string.IsNullOrEmpty(node.InnerText))
					return node.InnerText.Trim();
			return string.Empty;
		}
	}
}
