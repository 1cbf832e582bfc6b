/*
 * Persists settings objects with .NET formatters, writing each object twice: a binary file at the
 * given path and a SOAP XML copy next to it with an .xml extension. Loading prefers the binary
 * file and falls back to the XML copy when the binary file is missing, deserializes to null, or
 * the load throws. Relative names are resolved through the settings read path on load and the
 * settings write path on save. Each write goes to a temporary file that is then moved over the
 * target. Save failures are logged and shown through an error form instead of being rethrown, and
 * load failures are logged and returned as null.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.IO;
	using System.Runtime.Serialization.Formatters.Binary;
	using System.Runtime.Serialization.Formatters.Soap;
	using System.Runtime.Serialization;
	using DevExpress.SolriNex.Diagnostics.Core;

	public sealed class SerializationServices : Service {
		/// <summary>
		/// The existing target is deleted first because File.Move fails when the destination
		/// already exists; the target folder is created if missing before the move.
		/// </summary>
		private void ReplaceFile(string sourceFileName, string destFileName) {
			if(File.Exists(destFileName))
				File.Delete(destFileName);
			string outputFilePath = Path.GetDirectoryName(destFileName);
			if(!Directory.Exists(outputFilePath))
				Directory.CreateDirectory(outputFilePath);
			File.Move(sourceFileName, destFileName);
		}
		/// <summary>
		/// Example: if "a.dat" exists, it is read as binary, and a null result makes the method try
		/// "a.xml". If "a.dat" is missing, "a.xml" is read directly. If neither exists, the result
		/// is null.
		/// </summary>
		private object LoadFromFile(string fileName, SerializationBinder serializationBinder){
			object result = null;
			if (!File.Exists(fileName)) {
				fileName = Path.ChangeExtension(fileName, ".xml");
			}
			if (File.Exists(fileName)) {
				// The comparison is case-sensitive, so a file ending in ".XML" takes the binary
				// branch.
				bool isXML = Path.GetExtension(fileName) == ".xml";
				if (isXML) {
					result = LoadFromXmlFile(fileName, serializationBinder);
				} else {
					try {
						result = LoadFromBinaryFile(fileName, serializationBinder);
						if (result == null) {
							string xmlFileName = Path.ChangeExtension(fileName, ".xml");
							if (File.Exists(xmlFileName)) {
								result = LoadFromXmlFile(xmlFileName, serializationBinder);
							}
						}
					} catch (Exception exc) {
						fileName = Path.ChangeExtension(fileName, ".xml");
						if (File.Exists(fileName)) {
							result = LoadFromFile(fileName, serializationBinder);
						} else {
							throw exc;
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Writes both formats on every save, with the XML name derived by ChangeExtension (for
		/// example "Opts.bin" becomes "Opts.xml"). If fileName already ends in .xml, the XML write
		/// replaces the binary one.
		/// </summary>
		private void SaveToFile(object obj, string fileName) {
			string doubleGuardsFolderOfFileName = Path.GetDirectoryName(fileName);
			if (doubleGuardsFolderOfFileName.Length == 0 || !Directory.Exists(doubleGuardsFolderOfFileName)) {
				Directory.CreateDirectory(doubleGuardsFolderOfFileName);
			}
			SaveToBinaryFile(obj, fileName);
			SaveToXMLFile(obj, Path.ChangeExtension(fileName, ".xml"));
		}

		#region Create/Destroy
		internal SerializationServices() : base() {
		}
		#endregion

		#region Property bags
		protected internal override string Name {
			get { return "Serialization"; }
		}
		#endregion
		public object SmartLoad(string fileName) {
			return SmartLoad(fileName, null);
		}
		public object SmartLoad(string fileName, SerializationBinder serializationBinder)
		{
			// A rooted path is used as given; a relative name is mapped through the settings read
			// path, while SmartSave uses the separate write path.
			if (Path.IsPathRooted(fileName))
				return this.LoadFromFile(fileName, serializationBinder);
			return this.LoadFromFile(SolriNex.Options.Paths.GetSettingsReadPath(fileName), serializationBinder);
		}
		public void SmartSave(object obj, string fileName) {
			if (Path.IsPathRooted(fileName)) {
				this.SaveToFile(obj, fileName);
				return;
			}
			this.SaveToFile(obj, SolriNex.Options.Paths.GetSettingsWritePath(fileName));
		}
		public object LoadFromXmlFile(string fileName) {
			return LoadFromXmlFile(fileName, null);
		}
		public object LoadFromXmlFile(string fileName, SerializationBinder serializationBinder) {
			if(!File.Exists(fileName)) {
				return null;
			}
			try {
				using (FileStream stream = File.OpenRead(fileName)) {
					SoapFormatter formatter = new SoapFormatter();
					// Simple assembly style records assemblies without requiring an exact version
					// match, so data written by one build of an assembly can still be read by
					// another.
					formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
					// When supplied, the binder decides which type each stored type name is
					// deserialized into.
					if(serializationBinder != null) {
						formatter.Binder = serializationBinder;
					}
					return formatter.Deserialize(stream);
				}
			} catch (Exception e) {
	        	Log.SendException(string.Format("Problem loading and deserializing from XML: {0}", fileName), e);
				return null;
			}
		}
		public object LoadFromBinaryFile(string fileName) {
			return LoadFromBinaryFile(fileName, null);
		}
		public object LoadFromBinaryFile(string fileName, SerializationBinder serializationBinder) {
			if(!File.Exists(fileName)) {
				return null;
			}
			try {
				using (FileStream stream = File.OpenRead(fileName)) {
					BinaryFormatter formatter = new BinaryFormatter();
					formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
					if(serializationBinder != null) {
						formatter.Binder = serializationBinder;
					}
					return formatter.Deserialize(stream);
				}
        	} catch(Exception e) {
	        	Log.SendException(string.Format("Problem loading and deserializing from binary: {0}", fileName), e);
				return null;
			}
		}
		public void SaveToXMLFile(object obj, string fileName) {
			try {
				// Serializing into a temporary file first means a failure partway through leaves
				// the existing target untouched; only a completed file is moved into place.
				string tempPath = Path.GetTempFileName();
				using (FileStream stream = File.Create(tempPath)) {
					SoapFormatter formatter = new SoapFormatter();
					formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
					formatter.Serialize(stream, obj);
				}
				ReplaceFile(tempPath, fileName);
			} catch(Exception e) {
	        	Log.SendException(string.Format("Problem serializing to XML and saving: {0}", fileName), e);
				// The error is logged and shown to the user, and no exception leaves the method,
				// so callers cannot tell that the save failed.
				FrmErrorSavingSettings.ShowError(fileName, obj, SettingsFileType.XML, e);
			}
		}
		public void SaveToBinaryFile(object obj, string fileName) {
			try {
				string tempPath = Path.GetTempFileName();
				using (FileStream stream = File.Create(tempPath)) {
					BinaryFormatter formatter = new BinaryFormatter();
					formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
					formatter.Serialize(stream, obj);
				}
				ReplaceFile(tempPath, fileName);
        	} catch(Exception e) {
	        	Log.SendException(string.Format("Problem serializing to binary and saving: '{0}'", fileName), e);
				FrmErrorSavingSettings.ShowError(fileName, obj, SettingsFileType.BIN, e);
			}
		}
	}
}
