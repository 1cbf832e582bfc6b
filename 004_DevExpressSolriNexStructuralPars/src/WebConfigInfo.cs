using System;
using System.IO;
using System.Xml;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What a web project's web.config files declare for its pages: the tag prefixes of
	/// &lt;system.web&gt;&lt;pages&gt;&lt;controls&gt;&lt;add tagPrefix=".." namespace=".." assembly=".." /&gt; (or
	/// tagName and src for a user control), by prefix.
	/// </summary>
	public class WebConfigInfo {
		const string STR_WebConfig = "web.config";
		readonly TagPrefixInfoDictionary _TagPrefixes = new TagPrefixInfoDictionary();

		public TagPrefixInfoDictionary TagPrefixes {
			get { return _TagPrefixes; }
		}

		/// <summary>
		/// The information of every web.config of the project; null without a project.
		/// </summary>
		public static WebConfigInfo Create(ProjectElement project) {
			if(project == null)
				return null;
			WebConfigInfo result = new WebConfigInfo();
			foreach(string path in WebConfigHelper.GetLocalConfigPaths(project))
				result.ReadConfig(path);
			return result;
		}
		public static bool IsWebConfigFile(SourceFile file) {
			if(file == null || string.IsNullOrEmpty(file.Name))
				return false;
			return string.Compare(Path.GetFileName(file.Name), STR_WebConfig, StringComparison.OrdinalIgnoreCase) == 0;
		}

		/// <summary>
		/// A file that is missing or can't be read as XML adds nothing.
		/// </summary>
		void ReadConfig(string path) {
			if(string.IsNullOrEmpty(path) || !File.Exists(path))
				return;
			System.Xml.XmlDocument document = new System.Xml.XmlDocument();
			document.XmlResolver = null;
			try {
				document.Load(path);
			} catch(System.Xml.XmlException) {
				return;
			} catch(IOException) {
				return;
			}
			System.Xml.XmlNodeList controls = document.SelectNodes("/configuration/system.web/pages/controls/add");
			foreach(System.Xml.XmlNode add in controls) {
				string prefix = GetAttribute(add, "tagPrefix");
				if(string.IsNullOrEmpty(prefix))
					continue;
				TagPrefixInfo info = new TagPrefixInfo();
				info.Name = prefix;
				info.Namespace = GetAttribute(add, "namespace");
				info.Assembly = GetAttribute(add, "assembly");
				info.TagName = GetAttribute(add, "tagName");
				info.Src = GetAttribute(add, "src");
				_TagPrefixes.AddTagPrefix(info);
			}
		}
		static string GetAttribute(System.Xml.XmlNode node, string name) {
			System.Xml.XmlAttribute attribute = node.Attributes[name];
			return attribute != null ? attribute.Value : null;
		}
	}
}
