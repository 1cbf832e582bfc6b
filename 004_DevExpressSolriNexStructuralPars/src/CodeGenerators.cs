using System.CodeDom;
using System.CodeDom.Compiler;
using System.Data;
using System.IO;
using System.Resources.Tools;
using System.Web.Services.Description;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The code the host's custom tools generate from files of a project that are not code, written in a language
	/// (a CodeDom language name, "CSharp", "VisualBasic"), so that the parser can take their symbols.
	/// </summary>
	static class GeneratedCode {
		public static string Write(CodeCompileUnit unit, string language) {
			using(CodeDomProvider provider = CodeDomProvider.CreateProvider(language))
			using(StringWriter writer = new StringWriter()) {
				provider.GenerateCodeFromCompileUnit(unit, writer, new CodeGeneratorOptions());
				return writer.ToString();
			}
		}
		public static string Write(CodeNamespace codeNamespace, string language) {
			CodeCompileUnit unit = new CodeCompileUnit();
			unit.Namespaces.Add(codeNamespace);
			return Write(unit, language);
		}
	}
	/// <summary>
	/// The typed DataSet class of an XML schema (.xsd).
	/// </summary>
	public class SchemaGenerator {
		public string GenerateDataSetFromFile(string path, string language) {
			DataSet dataSet = new DataSet();
			dataSet.ReadXmlSchema(path);
			CodeNamespace codeNamespace = new CodeNamespace();
			using(CodeDomProvider provider = CodeDomProvider.CreateProvider(language)) {
#pragma warning disable 618
				TypedDataSetGenerator.Generate(dataSet, codeNamespace, provider.CreateGenerator());
#pragma warning restore 618
			}
			return GeneratedCode.Write(codeNamespace, language);
		}
	}
	/// <summary>
	/// The strongly typed resource class of a resource file (.resx), named after the file.
	/// </summary>
	public class ResXCodeGenerator {
		public string GenerateFromFile(string path, string language) {
			string[] unmatchable;
			using(CodeDomProvider provider = CodeDomProvider.CreateProvider(language)) {
				CodeCompileUnit unit = StronglyTypedResourceBuilder.Create(path, Path.GetFileNameWithoutExtension(path), null, provider, true, out unmatchable);
				return GeneratedCode.Write(unit, language);
			}
		}
	}
	/// <summary>
	/// The client proxy classes of a web service description (.wsdl).
	/// </summary>
	public class WsdlCodeGenerator {
		public string GenerateCodeFromFile(string path, string language) {
			ServiceDescription description = ServiceDescription.Read(path);
			ServiceDescriptionImporter importer = new ServiceDescriptionImporter();
			importer.Style = ServiceDescriptionImportStyle.Client;
			importer.AddServiceDescription(description, null, null);
			CodeNamespace codeNamespace = new CodeNamespace();
			CodeCompileUnit unit = new CodeCompileUnit();
			unit.Namespaces.Add(codeNamespace);
			importer.Import(codeNamespace, unit);
			return GeneratedCode.Write(unit, language);
		}
	}
}
