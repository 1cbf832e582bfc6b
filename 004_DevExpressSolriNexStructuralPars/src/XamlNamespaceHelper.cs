/*
 * Maps a XAML element to the CLR namespaces that its XML prefix refers to. GetNamespacesForElement
 * finds the XAML file and the markup element behind the given element and takes that element's
 * prefix. It then scans the file's attributes for xmlns declarations with the same prefix. Each
 * matching value is either parsed directly as a clr-namespace string or looked up in the XML
 * namespace mappings of the project's source model and of each assembly in its cache.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	internal static class XamlNamespaceHelper {
		private static SourceFile GetXamlFile(IElement element) {
			if(element == null)
				return null;
			ISourceFile file = element.FirstFile;
			if(!SourceModelUtils.IsXamlFile(file))
				return null;
			return file.ToLanguageElement() as SourceFile;
		}
		
		private static SourcePoint GetFirstStartPoint(ITextRangeCollection range) {
			if(range == null || range.Count == 0)
				return SourcePoint.Empty;
			SourceRange sourceRange = range[0].ToSourceRange();
			if(sourceRange.IsEmpty)
				return SourcePoint.Empty;
			return sourceRange.Start;
		}
		/// <summary>
		/// Uses the start of the first name range if there is one, otherwise the start of the first
		/// full range; SourcePoint.Empty means neither exists.
		/// </summary>
		private static SourcePoint GetElementStartPoint(IElement element) {
			if(element == null)
				return SourcePoint.Empty;
			SourcePoint startPoint = GetFirstStartPoint(element.NameRanges);
			if(!startPoint.IsEmpty)
				return startPoint;
			return GetFirstStartPoint(element.Ranges);
		}
		/// <summary>
		/// Example: "clr-namespace:My.App;assembly=MyLib" splits on ';' into two parts, giving
		/// namespace "My.App" and assembly "MyLib". Without the assembly part, the assembly name
		/// stays null, and a value not starting with clr-namespace: gives null.
		/// </summary>
		private static NamespaceInfo GetClrNamespace(string clrString) {
			if(string.IsNullOrEmpty(clrString))
				return null;
			string[] propValues = clrString.Split(';');
			if(!propValues[0].StartsWith("clr-namespace:"))
				return null;
			string namespaceNames = propValues[0].Split(':')[1];
			string assemblyName = null;
			if(propValues.Length > 1 && propValues[1].StartsWith("assembly="))
				assemblyName = propValues[1].Split('=')[1];
			return new NamespaceInfo(namespaceNames, assemblyName);
		}
		/// <summary>
		/// Prefers the loaded assembly model's XmlNamespaces, otherwise uses the source model of
		/// the project that builds the assembly; may return null.
		/// </summary>
		private static IEnumerable<NamespaceInfo> GetNamespaces(AssemblyReference assembly, string xmlns) {
			if(assembly == null)
				return null;
			AssemblyModelBase assemblyModel = assembly.AssemblyModel;
			if(assemblyModel != null && assemblyModel.XmlNamespaces != null)
				return assemblyModel.XmlNamespaces[xmlns];
			else if(assembly.SourceProject != null && assembly.SourceProject.SourceModel != null)
				return assembly.SourceProject.SourceModel.GetXmlNamespaces(xmlns);
			return null;
		}
		/// <summary>
		/// Always returns a list, possibly empty, so the caller can enumerate it directly. A
		/// clr-namespace value is returned alone, without looking at the project or its assemblies.
		/// </summary>
		private static IList<NamespaceInfo> GetNamespaces(SourceFile file, string xmlns) {
			List<NamespaceInfo> result = new List<NamespaceInfo>();
			if(file == null || string.IsNullOrEmpty(xmlns))
				return result;
			NamespaceInfo clr = GetClrNamespace(xmlns);
			if(clr != null) {
				result.Add(clr);
				return result;
			}
			if(file.Project == null)
				return result;
			ProjectSourceModelCache cache = file.Project.SourceModel as ProjectSourceModelCache;
			if(cache == null)
				return result;
			IEnumerable<NamespaceInfo> memoryNamespaces = cache.GetXmlNamespaces(xmlns);
			if(memoryNamespaces != null)
				result.AddRange(memoryNamespaces);
			if(cache.Assemblies == null)
				return result;
			foreach(AssemblyReference assembly in cache.Assemblies) {
				IEnumerable<NamespaceInfo> diskNamespaces = GetNamespaces(assembly, xmlns);
				if(diskNamespaces != null)
					result.AddRange(diskNamespaces);
			}
			return result;
		}
		/// <summary>
		/// Because this is an iterator, none of these checks run until enumeration starts.
		/// </summary>
		public static IEnumerable<NamespaceInfo> GetNamespacesForElement(IElement element) {
			if(element == null)
				yield break;
			SourceFile xamlFile = GetXamlFile(element);
			if(xamlFile == null)
				yield break;
			HtmlElement htmlElement = GetHtmlElement(xamlFile, element);
			if(htmlElement == null)
				yield break;
			string qualifier = SourceModelUtils.GetXamlQualifierFromName(htmlElement);
			ElementEnumerable attributes = new ElementEnumerable(xamlFile, LanguageElementType.HtmlAttribute, true);
			foreach(HtmlAttribute attribute in attributes) {
				string namespaceQualifier;
				// The prefix comparison is case-sensitive.
				if(!SourceModelUtils.IsXamlXmlnsName(attribute.Name, out namespaceQualifier) || string.Compare(qualifier, namespaceQualifier, false) != 0)
					continue;
				foreach(NamespaceInfo namespaceInfo in GetNamespaces(xamlFile, attribute.Value))
					yield return namespaceInfo;
			}
		}
		public static HtmlElement GetHtmlElement(SourceFile file, IElement element) {
			if(element == null)
				return null;
			// A markup element is returned as it is and an attribute maps to its parent. Any other
			// element is resolved through the node at its start point in the file, and the same
			// two cases are applied to that node.
			HtmlElement result = element as HtmlElement;
			if(result != null)
				return result;
			HtmlAttribute attribute = element as HtmlAttribute;
			if(attribute != null)
				return attribute.Parent as HtmlElement;
			SourcePoint start = GetElementStartPoint(element);
			if(start.IsEmpty)
				return null;
			if(file == null)
				return null;
			LanguageElement node = file.GetNodeAt(start);
			if(node == null)
				return null;
			result = node as HtmlElement;
			if(result != null)
				return result;
			attribute = node as HtmlAttribute;
			if(attribute != null)
				return attribute.Parent as HtmlElement;
			return null;
		}
	}
}
