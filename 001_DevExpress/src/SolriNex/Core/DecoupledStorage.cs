/*
 * Stores one options page's settings in a file and hands every read, write, clear and delete to an
 * IStorageObject, which is XML unless the type is set to INI. Each instance also holds a two-level
 * table, Folders, that maps a folder name to a table of language ID to child DecoupledStorage.
 * Setting LanguageID or FolderName calls SelectActiveStorageObject, which finds or creates the
 * child for that pair. LoadSubFolders rebuilds the table from matching files on disk.
 * WriteStorageData writes this instance and then every child in turn, and Dispose does the same
 * after resetting the selection to the root.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using System.Xml;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix;
using DevExpress.ZenmeRix.IO;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Folder names nest by joining levels with "_", so "A_B" is folder B inside A. A child's page
	/// name is the parent's page name, "_" and the folder name.
	/// </summary>
	public class DecoupledStorage : DisposableObject, IDecoupledStorage
	{
		/// <summary>
		/// When not empty, every path is built under this folder instead of the settings paths from
		/// ZenmeRixPaths; only Create sets it.
		/// </summary>
		private string _BaseFolder = string.Empty;
		private string _PageName = string.Empty;
		private string _LanguageExtension = string.Empty;
		private string _LanguageID = string.Empty;
		private string _FolderName = string.Empty;
		/// <summary>
		/// Created on first use by the Folders property. Holds folder name to Hashtable of language
		/// ID to DecoupledStorage; the empty folder name holds the root's language children.
		/// </summary>
		private Hashtable _Folders;
		private IStorageObject _StorageObject;
		/// <summary>
		/// SetStorageObject reads this in the constructors, where it still holds the XML
		/// initializer. Setting StorageObjectType later only changes this field, which ReadXmlNode,
		/// WriteXmlNode and IniFile test.
		/// </summary>
		private StorageObjectType _StorageObjectType = StorageObjectType.XML;
		/// <summary>
		/// Either this instance or a child picked by SelectActiveStorageObject; the ActiveStorage
		/// getter falls back to this when it is null.
		/// </summary>
		private DecoupledStorage _ActiveStorage;
		private bool _SuppressErrorDialog;
		private const string STR_FolderNameSeparator = "_";
		/// <summary>
		/// A regex character class of ?, &amp;, ", *, &lt;, &gt;, | and %; FilterInvalidFileNames
		/// drops any path that contains one of them.
		/// </summary>
		private const string STR_InvalidChars = "[\\?&\"\\*\\<\\>\\|%]";

		/// <summary>
		/// Used for child storages and by Create. The page name stays empty until the caller
		/// assigns it.
		/// </summary>
		private DecoupledStorage()
		{
			SetStorageObject();
		}
		public DecoupledStorage(string pageName)
		{
			if (pageName == null)
				throw new ArgumentNullException("pageName");

			_PageName = pageName;
			SetStorageObject();
		}
		public DecoupledStorage(Type pageType)
		{
			if (pageType == null)
				throw new ArgumentNullException("page");

			OptionsPageType test = new OptionsPageType(pageType);

			if (!SolriNex.Options.IsRegistered(pageType))
				throw new OptionsPageException("DecoupleStorage: " + pageType.FullName + " is not a registered SolriNex options page.");

			// The name can contain directory separators; Category and PageName split it at the
			// last one.
			_PageName = SolriNex.Options.GetFullName(pageType);
			SetStorageObject();
		}
		public DecoupledStorage(string category, string pageName)
		{
			if (category == null)
				throw new ArgumentNullException("category");
			if (pageName == null)
				throw new ArgumentNullException("pageName");

			// Gives "Editor\Page" on Windows for category "Editor" and page "Page", and Category
			// returns the "Editor" part again.
			_PageName = Path.Combine(category, pageName);
			SetStorageObject();
		}
		public DecoupledStorage(OptionsPage page)
			: this(page.GetType())
		{
		}
		/// <summary>
		/// Falls back to XML for any type other than INI.
		/// </summary>
		private void SetStorageObject()
		{
			IStorageObject storageObject;
			switch (_StorageObjectType)
			{
				case StorageObjectType.INI:
					storageObject = new IniFileStorageObject(this);
					break;
				case StorageObjectType.XML:
					storageObject = new XmlFileStorageObject(this);
					break;
				default:
					storageObject = new XmlFileStorageObject(this);
					break;
			}

			SetStorageObject(storageObject);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetStorageObject(IStorageObject storageObject)
		{
			_StorageObject = storageObject;
		}
		/// <summary>
		/// The disposing flag is not checked. Flushing goes through UpdateStorage, so LanguageID
		/// and FolderName are empty afterwards.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			UpdateStorage();
		}
		internal string GetExtension(string languageID)
		{
			return _StorageObject.GetExtension(languageID);
		}
		/// <summary>
		/// Builds a throwaway INI storage object only to get the extension for a language, and
		/// returns empty for its default extension, so default-language serialized files get no
		/// language part.
		/// </summary>
		private string GetExtensionSerialized(string languageID)
		{
			IniFileStorageObject iniFileStorageObject = new IniFileStorageObject(this);
			string extension = iniFileStorageObject.GetExtension(languageID);
			if (extension == iniFileStorageObject.DefaultExtension)
				return string.Empty;
			else
				return extension;
		}
		/// <summary>
		/// Strips languageExt from the end of the base name before adding it back, so it is never
		/// doubled. With languageExt "X", both "Data.bin" and "DataX.bin" give "DataX.bin". A null
		/// or empty languageExt leaves the name unchanged, since every string ends with "".
		/// </summary>
		private static string GetFileNameWithLanguageID(string fileName, string languageExt)
		{
			string baseFileName = Path.GetFileNameWithoutExtension(fileName);
			string extension = Path.GetExtension(fileName);
			string baseExt = languageExt;
			if (baseExt == null)
				baseExt = string.Empty;
			if (baseFileName.EndsWith(baseExt))
				baseFileName = baseFileName.Substring(0, baseFileName.Length - baseExt.Length);
			return baseFileName + baseExt + extension;
		}
		/// <summary>
		/// Page "Editor\Page" with folder "A_B" gives "Editor\Page_A_B"; with no folder it gives
		/// the page name alone.
		/// </summary>
		internal string GetFullPageName()
		{
			if(string.IsNullOrEmpty(_FolderName))
				return _PageName;
			return _PageName + STR_FolderNameSeparator + _FolderName;
		}
		/// <summary>
		/// The full page name becomes a directory that holds the file, e.g.
		/// "Editor\Page_A\Data.bin", which is then resolved under the base folder or the settings
		/// read path.
		/// </summary>
		private string GetReadPathFromFileName(string fileName)
		{
			string fileNameWithPath = Path.Combine(GetFullPageName(), fileName);
			if (!string.IsNullOrEmpty(_BaseFolder))
				return Path.Combine(_BaseFolder, fileNameWithPath);
			else
				return ZenmeRixPaths.GetInstance().GetSettingsReadPath(fileNameWithPath);
		}
		internal string GetWritePath()
		{
			return GetWritePath(_LanguageID);
		}
		/// <summary>
		/// The main settings file sits beside that directory, named after the full page name plus
		/// the storage object's extension for the language.
		/// </summary>
		private string GetWritePath(string languageID)
		{
			string fileName = GetFullPageName() + GetExtension(languageID);
			if (!string.IsNullOrEmpty(_BaseFolder))
				return Path.Combine(_BaseFolder, fileName);
			else
				return _StorageObject.GetSettingsWritePath(fileName);
		}
		private string GetWritePathFromFileName(string fileName)
		{
			string fileNameWithPath = Path.Combine(GetFullPageName(), fileName);
			if (!string.IsNullOrEmpty(_BaseFolder))
				return Path.Combine(_BaseFolder, fileNameWithPath);
			else
				return ZenmeRixPaths.GetInstance().GetSettingsWritePath(fileNameWithPath);
		}
		/// <summary>
		/// A null table is ignored, and the first value stored for a key is kept.
		/// </summary>
		private void AddUniqueFolder(Hashtable table, object key, object value)
		{
			if (table == null)
				return;
			if (table.ContainsKey(key))
				return;
			table.Add(key, value);
		}
		private static void AppendStringCollection(List<string> first, List<string> second)
		{
			if (first == null || second == null)
				return;
			for (int i = 0; i < second.Count; i++)
				first.Add(second[i]);
		}
		/// <summary>
		/// Values that are not DecoupledStorage are skipped by the "as" cast.
		/// </summary>
		private void DeleteFolderFiles(Hashtable folder)
		{
			if (folder == null)
				return;
			foreach (DictionaryEntry entry in folder)
			{
				DecoupledStorage storage = entry.Value as DecoupledStorage;
				if (storage != null)
					DeleteStorage(storage);
			}
		}
		/// <summary>
		/// The foreach cast throws InvalidCastException for a value of any other type. Null values
		/// reach DeleteStorage, which ignores them.
		/// </summary>
		private void DeleteFolder(Hashtable folder)
		{
			if (folder == null)
				return;
			foreach (DecoupledStorage storage in folder.Values)
				DeleteStorage(storage);
		}
		/// <summary>
		/// Iterates the collected table rather than Folders, so removing keys from Folders here
		/// does not break the enumeration.
		/// </summary>
		private void DeleteFolders(Hashtable deletedFolders)
		{
			if (deletedFolders == null || Folders.Count == 0)
				return;
			foreach (DictionaryEntry entry in deletedFolders)
			{
				if (Folders.ContainsKey(entry.Key))
				{
					DeleteFolderFiles(entry.Value as Hashtable);
					Folders.Remove(entry.Key);
				}
			}
		}
		/// <summary>
		/// Collects the targets first because Folders cannot be modified while it is being
		/// enumerated. IsInFolder uses a prefix test, so the parent and every folder nested under
		/// it are gathered.
		/// </summary>
		private void FillDeletedFolders(string parentFolder, Hashtable deletedFolders)
		{
			if (deletedFolders == null)
				return;
			foreach (DictionaryEntry entry in Folders)
			{
				string currentFolder = (string)entry.Key;
				if (IsInFolder(currentFolder, parentFolder))
					deletedFolders.Add(currentFolder, entry.Value);
			}
		}
		/// <summary>
		/// Finds every file beside FileName whose name starts with its base name. "Page*" matches
		/// "Page.xml" and "Page_A.xml", and also any other name that begins with "Page". Returns
		/// null when FileName has no directory, and an empty array when neither the directory nor
		/// any installed file exists.
		/// </summary>
		private string[] GetAvailableFiles()
		{
			string fileDirectory = Path.GetDirectoryName(FileName);
			if (string.IsNullOrEmpty(fileDirectory))
				return null;

			string fileNameBase = Path.GetFileNameWithoutExtension(FileName);
			string pattern = string.Format("{0}*", fileNameBase);
			string[] resultFiles;
			if (Directory.Exists(fileDirectory))
				resultFiles = Directory.GetFiles(fileDirectory, pattern);
			else
				resultFiles = new string[] { };

			List<string> resultFilesList = new List<string>();
			resultFilesList.AddRange(resultFiles);

			ZenmeRixPaths storagePaths = ZenmeRixPaths.GetInstance();
			string settingsInstallPath = storagePaths.SettingsInstallPath;
			// Adds files from the install settings folder whose names, compared
			// case-insensitively, are not already in the list.
			List<string> newInstalledFiles = GetNewSettingsFilesFromFolder(resultFilesList, pattern, _PageName, settingsInstallPath);
			AppendStringCollection(resultFilesList, newInstalledFiles);

			List<string> filteredFiles = FilterInvalidFileNames(resultFilesList);
			// The storage object may remove more entries from the list in place before it is
			// returned.
			_StorageObject.FilterFiles(filteredFiles);

			return filteredFiles.ToArray();

		}
		/// <summary>
		/// Null and empty names are dropped. The regex runs on the full path, so an invalid
		/// character in a directory name drops the file too.
		/// </summary>
		private List<string> FilterInvalidFileNames(List<string> allFiles)
		{
			List<string> result = new List<string>();
			Regex regex = new Regex(STR_InvalidChars);
			foreach (string fullName in allFiles)
			{
				if (!string.IsNullOrEmpty(fullName))
				{
					Match match = regex.Match(fullName);
					if (match == null || (!match.Success))
						result.Add(fullName);
				}
			}
			return result;
		}
		/// <summary>
		/// "A_B_C" gives "A", "A" gives "A", and null or empty gives empty.
		/// </summary>
		private string GetFolderFirstLevelName(string folder)
		{
			if (folder == null || folder.Length == 0)
				return string.Empty;
			int pos = folder.IndexOf(STR_FolderNameSeparator);
			if (pos < 0)
				return folder;
			else
				return folder.Substring(0, pos);
		}
		/// <summary>
		/// Takes everything after the first "_" in the file name without its extension and trims
		/// "_" from both ends. "Page_A_B.xml" gives "A_B"; "Page.xml" gives empty, which is the
		/// root folder.
		/// </summary>
		private string GetFolderNameFromFile(string fileName)
		{
			if (string.IsNullOrEmpty(fileName))
				return string.Empty;

			string fullNameWithoutFolder = Path.GetFileNameWithoutExtension(fileName);
			int pos = fullNameWithoutFolder.IndexOf(STR_FolderNameSeparator);
			if (pos < 0)
				return string.Empty;
			string folder = fullNameWithoutFolder.Substring(pos);
			return folder.Trim(STR_FolderNameSeparator[0]);
		}
		private string GetLanguageFromFile(string fileName)
		{
			string extension = Path.GetExtension(fileName);
			if (extension == _StorageObject.DefaultExtension)
				return string.Empty;
			else
				return extension;
		}
		/// <summary>
		/// Searches the install folder for the directory part of baseName. "Editor\Page" searches
		/// "&lt;path&gt;\Editor", while a name with no separator searches a subfolder named after
		/// the whole name. The inner loop sets newFile when the name is already present, and only
		/// names that are not present are returned.
		/// </summary>
		private List<string> GetNewSettingsFilesFromFolder(List<string> resultFiles, string searchPattern, string baseName, string path)
		{
			string folderPath = baseName;
			int pos = folderPath.LastIndexOf(Path.DirectorySeparatorChar);
			if (pos >= 0)
				folderPath = folderPath.Substring(0, pos);

			List<string> result = new List<string>();

			string fullPath = Path.Combine(path, folderPath);
			if (!Directory.Exists(fullPath))
				return result;

			string[] newFiles = Directory.GetFiles(fullPath, searchPattern);
			for (int i = 0; i < newFiles.Length; i++)
			{
				string fileName = Path.GetFileName(newFiles[i]);
				bool newFile = false;
				for (int j = 0; j < resultFiles.Count; j++)
				{
					string oldResultFileName = Path.GetFileName(resultFiles[j]);
					if (string.Compare(oldResultFileName, fileName, true) == 0)
					{
						newFile = true;
						break;
					}
				}
				if (!newFile)
					result.Add(newFiles[i]);
			}
			return result;
		}
		/// <summary>
		/// Returns the next level under parentFolder. Parent "" and current "A_B" give "A". Parent
		/// "A" and current "A_B_C" give "_B_C", trimmed to "B_C", then "B". A current name outside
		/// the parent gives empty.
		/// </summary>
		private string GetVirtualFolder(string currentFolder, string parentFolder)
		{
			if (currentFolder == null || currentFolder.Length == 0 || parentFolder == null)
				return string.Empty;
			if (currentFolder.Length <= parentFolder.Length)
				return string.Empty;
			if (parentFolder.Length == 0)
				return GetFolderFirstLevelName(currentFolder);
			string folder = RemoveParentFolderPrefix(currentFolder, parentFolder);
			return GetFolderFirstLevelName(folder.TrimStart(STR_FolderNameSeparator[0]));
		}
		/// <summary>
		/// True only for a direct child. With parent "", "A" is true and "A_B" is false. With
		/// parent "A", "A_B" leaves "_B", whose last "_" is at 0, so it is true; "A_B_C" leaves
		/// "_B_C", so it is false.
		/// </summary>
		private bool IsFolderParented(string currentFolder, string parentFolder)
		{
			if (currentFolder == null || currentFolder.Length == 0 || parentFolder == null)
				return false;
			if (currentFolder.Length <= parentFolder.Length)
				return false;
			if (parentFolder.Length == 0)
				return currentFolder.IndexOf(STR_FolderNameSeparator) < 0;
			string relativeName = RemoveParentFolderPrefix(currentFolder, parentFolder);
			return relativeName.LastIndexOf(STR_FolderNameSeparator) == 0;
		}
		/// <summary>
		/// An empty parent contains everything, and a folder contains itself. Otherwise this is a
		/// prefix test on the name followed by "_".
		/// </summary>
		private bool IsInFolder(string currentFolder, string parentFolder)
		{
			if (currentFolder == null || parentFolder == null)
				return false;
			if (parentFolder.Length == 0 || currentFolder == parentFolder)
				return true;
			if (currentFolder.Length <= parentFolder.Length)
				return false;
			int indexFound = currentFolder.IndexOf(parentFolder + STR_FolderNameSeparator);
			return indexFound == 0;
		}
		/// <summary>
		/// Returns empty unless currentFolder starts with parentFolder and "_". The leading "_"
		/// is kept in the result, e.g. "A", "A_B" -&gt; "_B".
		/// </summary>
		private string RemoveParentFolderPrefix(string currentFolder, string parentFolder)
		{
			if (currentFolder == null || currentFolder.Length == 0 || parentFolder == null)
				return string.Empty;
			if (currentFolder.Length <= parentFolder.Length)
				return string.Empty;
			int indexFound = currentFolder.IndexOf(parentFolder + STR_FolderNameSeparator);
			if (indexFound != 0)
				return string.Empty;
			return currentFolder.Substring(parentFolder.Length);
		}
		/// <summary>
		/// Flushes the active storage first. When it is this instance, UpdateStorage writes it;
		/// otherwise disposing the child writes it. _ActiveStorage must be set before this runs,
		/// which LoadSubFolders does by selecting first.
		/// </summary>
		private void SaveChangesAndRemoveAllFolders()
		{
			if (_ActiveStorage == this)
				_ActiveStorage.UpdateStorage();
			else
				_ActiveStorage.Dispose();

			try
			{
				Hashtable languageSpecificStorage;
				foreach (object current in Folders.Values)
				{
					languageSpecificStorage = (Hashtable)current;
					foreach (DecoupledStorage storageObject in languageSpecificStorage.Values)
					{
						if (storageObject != null)
						{
							// The active child disposed above is still in Folders, and this check
							// keeps it from being disposed twice.
							if (!storageObject.IsDisposed)
								storageObject.Dispose();
						}
					}
				}
				Folders.Clear();
			}
			catch (Exception x)
			{
				Log.SendException("Error while loading SubFolders in DecoupledStorage", x);
			}
			// A blank placeholder that the next SelectActiveStorageObject call replaces.
			_ActiveStorage = new DecoupledStorage();
		}
		private void SelectStartActiveStorageObject()
		{
			SelectActiveStorageObject(string.Empty, string.Empty);
		}
		/// <summary>
		/// Casts every value to DecoupledStorage. Each child's WriteStorageData also writes that
		/// child's own Folders, so nested storages are written depth-first.
		/// </summary>
		internal void WriteFolderData(Hashtable languageSpecificStorage)
		{
			if (languageSpecificStorage == null)
				return;
			foreach (DictionaryEntry entry in languageSpecificStorage)
			{
				DecoupledStorage storageObject = (DecoupledStorage)entry.Value;
				storageObject.WriteStorageData();
			}
		}
		/// <summary>
		/// "Editor\Page" with folder "A" gives "Editor\Page_A". An empty base gives empty, and an
		/// empty folder returns the base unchanged.
		/// </summary>
		protected string GetNewBaseName(string oldBaseName, string folder)
		{
			if (oldBaseName == null || oldBaseName.Length == 0)
				return string.Empty;
			if (folder == null || folder.Length == 0)
				return oldBaseName;
			else
				return string.Format("{0}{1}{2}", oldBaseName, STR_FolderNameSeparator, folder);
		}
		/// <summary>
		/// The directory is FileName with its extension removed, so FileName ".../Page.xml" and
		/// "Data.bin" give ".../Page/Data" + the active storage's language extension + ".bin".
		/// </summary>
		protected string MakeReadPath(string fileName)
		{
			string extension = Path.GetExtension(fileName);
			string fileNameWithoutExt = Path.GetFileNameWithoutExtension(fileName);
			return Path.Combine(Path.ChangeExtension(FileName, null), fileNameWithoutExt) + ActiveStorage._LanguageExtension + extension;
		}
		/// <summary>
		/// Keeps fileName's directory and inserts the serialized language part before the
		/// extension. The default language adds nothing.
		/// </summary>
		protected string MakeWritePath(string fileName)
		{
			string extension = Path.GetExtension(fileName);
			string fileNameWithoutExt = Path.GetFileNameWithoutExtension(fileName);
			return Path.Combine(Path.GetDirectoryName(fileName), fileNameWithoutExt) + GetExtensionSerialized(LanguageID) + extension;
		}
		/// <summary>
		/// With no language and no folder, this instance is the active storage. Otherwise the child
		/// is looked up in the current folder's table by language ID, and is created and registered
		/// when missing. A null LanguageID or FolderName reaches Hashtable.ContainsKey, which
		/// throws ArgumentNullException.
		/// </summary>
		protected void SelectActiveStorageObject()
		{
			if (_LanguageID == string.Empty && string.IsNullOrEmpty(_FolderName))
			{
				_ActiveStorage = this;
				return;
			}

			if (ActiveFolder.ContainsKey(_LanguageID))
				_ActiveStorage = (DecoupledStorage)ActiveFolder[_LanguageID];
			else
			{
				// The new child is named "<page>_<folder>", or just the page name for the root
				// folder, and records the language and its extension.
				_ActiveStorage = new DecoupledStorage();
				_ActiveStorage._PageName = GetNewBaseName(_PageName, _FolderName);
				_ActiveStorage._LanguageID = _LanguageID;
				_ActiveStorage._LanguageExtension = GetExtension(_LanguageID);
				ActiveFolder[_LanguageID] = _ActiveStorage;
			}
		}
		protected void SelectActiveStorageObject(string languageID, string folderName)
		{
			_LanguageID = languageID;
			_FolderName = folderName;
			SelectActiveStorageObject();
		}
		internal void LogReadException(string section, string key, Exception ex)
		{
			Log.SendException(string.Format("Exception occurred while reading {0}:{1} from {2}", section, key, DisplayName), ex);
		}
		private void ClearFolder(Hashtable folder)
		{
			if (folder == null)
				return;
			foreach (DecoupledStorage storage in folder.Values)
				storage.Clear();
		}
		public Hashtable GetRootFolders()
		{
			return GetSubFolders(string.Empty);
		}
		/// <summary>
		/// Direct children map to their language table. A deeper descendant adds only its
		/// next-level name, mapped to null, so a caller can tell the levels apart. Parent "" with
		/// keys "A" and "A_B_C" gives only "A". Parent "A" with key "A_B_C" gives "B" mapped to
		/// null. The "" key never qualifies, and the first value for a key is kept.
		/// </summary>
		public Hashtable GetSubFolders(string parentFolder)
		{
			Hashtable subFolders = new Hashtable();
			if (Folders.Count == 0)
				return subFolders;
			foreach (DictionaryEntry entry in Folders)
			{
				string currentFolder = (string)entry.Key;
				if (IsFolderParented(currentFolder, parentFolder))
					AddUniqueFolder(subFolders, currentFolder, entry.Value);
				else
				{
					string virtualFolder = GetVirtualFolder(currentFolder, parentFolder);
					if (virtualFolder != null && virtualFolder.Length != 0)
						AddUniqueFolder(subFolders, virtualFolder, null);
				}
			}
			return subFolders;
		}
		public void LoadSubFolders()
		{
			LoadSubFolders(string.Empty);
		}
		/// <summary>
		/// Selects the root for languageID, flushes and empties Folders, and then selects a child
		/// for each file's folder name. That registers one entry per folder under the given
		/// language, since the file's own language part is not read. With an empty language, a root
		/// file selects this instance and adds nothing. The finally block always ends with the root
		/// selected for languageID.
		/// </summary>
		public void LoadSubFolders(string languageID)
		{
			SelectActiveStorageObject(languageID, string.Empty);
			SaveChangesAndRemoveAllFolders();
			string[] fileList = GetAvailableFiles();
			if (fileList == null || fileList.Length == 0)
			{
				SelectActiveStorageObject(languageID, string.Empty);
				return;
			}
			string savedLang = _LanguageID;
			try
			{
				for (int i = 0; i < fileList.Length; i++)
				{
					_LanguageID = savedLang;
					_FolderName = GetFolderNameFromFile(fileList[i]);
					SelectActiveStorageObject();
				}
			}
			finally
			{
				SelectActiveStorageObject(languageID, string.Empty);
			}
		}
		/// <summary>
		/// Clears only this instance's data; ClearAll also clears every child.
		/// </summary>
		public void Clear()
		{
			_StorageObject.Clear();
		}
		public void ClearAll()
		{
			Clear();
			// Each value in Folders is cast to Hashtable, and every storage in it is cleared.
			foreach (Hashtable folder in Folders.Values)
				ClearFolder(folder);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Delete()
		{
			DeleteStorage(this);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DeleteAll()
		{
			// Deletes this instance's storage and every child's, but leaves their entries in
			// Folders.
			DeleteStorage(this);
			foreach (Hashtable folder in Folders.Values)
				DeleteFolder(folder);
		}
		/// <summary>
		/// Does nothing for unknown names. Any folder nested under folderName is removed
		/// as well.
		/// </summary>
		public void DeleteFolder(string folderName)
		{
			if (Folders.Count == 0 || !Folders.ContainsKey(folderName))
				return;
			Hashtable deletedFolders = new Hashtable();
			try
			{
				FillDeletedFolders(folderName, deletedFolders);
			}
			finally
			{
				DeleteFolders(deletedFolders);
				deletedFolders.Clear();
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DeleteIniFile()
		{
			DeleteStorage(this);
		}
		public void DeleteKey(string sectionName, string keyName)
		{
			_StorageObject.DeleteKey(sectionName, keyName);
		}
		/// <summary>
		/// Every delete goes through this instance's storage object, with the target storage passed
		/// as the argument.
		/// </summary>
		private void DeleteStorage(DecoupledStorage storage)
		{
			if (storage == null)
				return;
			_StorageObject.DeleteStorage(storage);
		}
		public void EraseSection(string sectionName)
		{
			_StorageObject.EraseSection(sectionName);
		}
		public string[] GetKeys(string section)
		{
			return _StorageObject.GetKeys(section);
		}
		public string[] GetSections()
		{
			return _StorageObject.GetSections();
		}
		public bool ValueExists(string section, string key)
		{
			return _StorageObject.ValueExists(section, key);
		}
		public string ReadString(string section, string key)
		{
			return ReadString(section, key, string.Empty, false);
		}
		public string ReadString(string section, string key, bool encoded)
		{
			return ReadString(section, key, string.Empty, encoded);
		}
		public string ReadString(string section, string key, string defaultValue)
		{
			return ReadString(section, key, defaultValue, false);
		}
		public string ReadString(string section, string key, string defaultValue, bool encoded)
		{
			return _StorageObject.ReadString(section, key, defaultValue, encoded);
		}
		public int ReadInt32(string section, string key)
		{
			return ReadInt32(section, key, 0);
		}
		public int ReadInt32(string section, string key, int defaultValue)
		{
			return _StorageObject.ReadInt32(section, key, defaultValue);
		}
		public Color ReadColor(string section, string key)
		{
			return ReadColor(section, key, Color.Empty);
		}
		public Color ReadColor(string section, string key, Color defaultValue)
		{
			return _StorageObject.ReadColor(section, key, defaultValue);
		}
		public char ReadChar(string section, string key)
		{
			return ReadChar(section, key, '\0');
		}
		public char ReadChar(string section, string key, char defaultValue)
		{
			return _StorageObject.ReadChar(section, key, defaultValue);
		}
		public bool ReadBoolean(string section, string key)
		{
			return ReadBoolean(section, key, false);
		}
		public bool ReadBoolean(string section, string key, bool defaultValue)
		{
			return _StorageObject.ReadBoolean(section, key, defaultValue);
		}
		public DateTime ReadDateTime(string section, string key)
		{
			return ReadDateTime(section, key, DateTime.MinValue);
		}
		public DateTime ReadDateTime(string section, string key, DateTime defaultValue)
		{
			return _StorageObject.ReadDateTime(section, key, defaultValue);
		}
		public float ReadSingle(string section, string key)
		{
			return ReadSingle(section, key, 0.0f);
		}
		public float ReadSingle(string section, string key, float defaultValue)
		{
			return _StorageObject.ReadSingle(section, key, defaultValue);
		}
		public double ReadDouble(string section, string key)
		{
			return ReadDouble(section, key, 0.0);
		}
		public double ReadDouble(string section, string key, double defaultValue)
		{
			return _StorageObject.ReadDouble(section, key, defaultValue);
		}
		public string[] ReadStrings(string section, string key)
		{
			return ReadStrings(section, key, new string[] { }, false);
		}
		public string[] ReadStrings(string section, string key, bool encoded)
		{
			return ReadStrings(section, key, new string[] { }, encoded);
		}
		public string[] ReadStrings(string section, string key, string[] defaultValue)
		{
			return ReadStrings(section, key, defaultValue, false);
		}
		public string[] ReadStrings(string section, string key, string[] defaultValue, bool encoded)
		{
			return _StorageObject.ReadStrings(section, key, defaultValue, encoded);
		}
		public object ReadEnum(string section, string key, Type enumType, object defaultValue)
		{
			return _StorageObject.ReadEnum(section, key, enumType, defaultValue);
		}
		/// <summary>
		/// A null result gives defaultValue. Any other result is cast to T, which throws
		/// InvalidCastException if it is a different type.
		/// </summary>
		public T ReadEnum<T>(string section, string key, T defaultValue)
		{
			object result = ReadEnum(section, key, typeof(T), defaultValue);
			if (result == null)
				return defaultValue;
			else
				return (T)result;
		}
		public XmlNode ReadXmlNode(string name)
		{
			// Tests the StorageObjectType field, not the kind of object actually in use.
			if (_StorageObjectType != StorageObjectType.XML)
			{
				Log.SendWarning("The current storage object type doesn't support reading an XmlNode.");
				return null;
			}
			return _StorageObject.ReadXmlNode(name);
		}
		public void WriteString(string section, string key, string value)
		{
			WriteString(section, key, value, false);
		}
		public void WriteString(string section, string key, string value, bool encoded)
		{
			_StorageObject.WriteString(section, key, value, encoded);
		}
		public void WriteInt32(string section, string key, int value)
		{
			_StorageObject.WriteInt32(section, key, value);
		}
		public void WriteColor(string section, string key, Color value)
		{
			_StorageObject.WriteColor(section, key, value);
		}
		public void WriteChar(string section, string key, char value)
		{
			_StorageObject.WriteChar(section, key, value);
		}
		public void WriteBoolean(string section, string key, bool value)
		{
			_StorageObject.WriteBoolean(section, key, value);
		}
		public void WriteDateTime(string section, string key, DateTime value)
		{
			_StorageObject.WriteDateTime(section, key, value);
		}
		public void WriteSingle(string section, string key, float value)
		{
			_StorageObject.WriteSingle(section, key, value);
		}
		public void WriteDouble(string section, string key, double value)
		{
			_StorageObject.WriteDouble(section, key, value);
		}
		public void WriteStrings(string section, string key, string[] value)
		{
			WriteStrings(section, key, value, false);
		}
		public void WriteStrings(string section, string key, string[] value, bool encoded)
		{
			_StorageObject.WriteStrings(section, key, value, encoded);
		}
		public void WriteEnum(string section, string key, object value)
		{
			_StorageObject.WriteEnum(section, key, value);
		}
		public void WriteXmlNode(string name, XmlNode value)
		{
			if (_StorageObjectType != StorageObjectType.XML)
			{
				Log.SendWarning("The current storage object type doesn't support writing an XmlNode.");
				return;
			}
			_StorageObject.WriteXmlNode(name, value);
			// Marks the data modified so the next WriteStorageData call writes it.
			_StorageObject.Modified = true;
		}
		/// <summary>
		/// Resets LanguageID and FolderName to empty before writing, so both are empty when this
		/// returns.
		/// </summary>
		public void UpdateStorage()
		{
			SelectStartActiveStorageObject();
			WriteStorageData();
		}
		public void WriteStorageData()
		{
			// Passes the SuppressErrorDialog flag on to the storage object.
			_StorageObject.WriteStorageData(_SuppressErrorDialog);

			Hashtable languageSpecificStorage;
			foreach (DictionaryEntry entry in Folders)
			{
				languageSpecificStorage = entry.Value as Hashtable;
				WriteFolderData(languageSpecificStorage);
			}
		}
		/// <summary>
		/// The private constructor builds the storage object before the initializer assigns
		/// _BaseFolder and _PageName. Paths are then built under baseFolder instead of the settings
		/// paths.
		/// </summary>
		public static DecoupledStorage Create(string baseFolder, string pageName)
		{
			return new DecoupledStorage() { _BaseFolder = baseFolder, _PageName = pageName };
		}
		public static DecoupledStorage Create(string baseFolder, string category, string pageName)
		{
			return new DecoupledStorage() { _BaseFolder = baseFolder, _PageName = Path.Combine(category, pageName) };
		}
		public object LoadSerialized(string fileName)
		{
			return LoadSerialized(fileName, null);
		}
		/// <summary>
		/// Page "Editor\Page", folder "A" and the default language turn "Data.bin" into the
		/// settings read path for "Editor\Page_A\Data.bin". A language adds its extension part
		/// before ".bin".
		/// </summary>
		public object LoadSerialized(string fileName, SerializationBinder serializationBinder)
		{
			string languageExt = GetExtensionSerialized(LanguageID);
			string fileNameWithLanguageID = GetFileNameWithLanguageID(fileName, languageExt);
			string readPath = GetReadPathFromFileName(fileNameWithLanguageID);
			return SolriNex.Serialization.SmartLoad(readPath, serializationBinder);
		}
		public void SaveSerialized(object obj, string fileName)
		{
			// Builds the path "<full page name>\fileName" under the base folder or the settings
			// write path, then inserts the language part before the extension.
			SolriNex.Serialization.SmartSave(obj, MakeWritePath(GetWritePathFromFileName(fileName)));
		}
		/// <summary>
		/// Reading this creates and stores an empty table for the current folder when it is
		/// missing, so a lookup alone adds a key to Folders.
		/// </summary>
		protected Hashtable ActiveFolder
		{
			get
			{
				if (Folders.ContainsKey(_FolderName))
					return (Hashtable)Folders[_FolderName];
				else
				{
					Hashtable aFolder = new Hashtable();
					Folders[_FolderName] = aFolder;
					return aFolder;
				}
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected internal IniFile IniFile
		{
			// Null unless the type is INI, and also null when the storage object's file is not an
			// IniFile.
			get
			{
				if (_StorageObjectType != StorageObjectType.INI)
					return null;
				return StorageObjectFile as IniFile;
			}
		}
		internal DecoupledStorage ActiveStorage
		{
			get
			{
				if (_ActiveStorage == null)
					_ActiveStorage = this;
				return _ActiveStorage;
			}
		}
		internal string BaseFolder
		{
			get { return _BaseFolder; }
		}
		internal string Category
		{
			// "Editor\Page" gives "Editor"; a page name with no separator gives empty.
			get
			{
				int pos = _PageName.LastIndexOf(Path.DirectorySeparatorChar);
				if (pos < 0)
					return string.Empty;
				return _PageName.Substring(0, pos);
			}
		}
		internal Hashtable Folders
		{
			get
			{
				if (_Folders == null)
					_Folders = new Hashtable();
				return _Folders;
			}
		}
		internal string PageName
		{
			// The last segment of the full page name, e.g. "Editor\Page_A" gives "Page_A".
			get
			{
				string fullPageName = GetFullPageName();
				int pos = fullPageName.LastIndexOf(Path.DirectorySeparatorChar);
				if (pos < 0)
					return fullPageName;
				return fullPageName.Substring(pos + 1);
			}
		}

		public string DisplayName
		{
			get
			{
				// Page "Editor\Page", folder "A" and language "de" give "Editor\Page_A(de)".
				string result = GetFullPageName();
				if (_LanguageID != null && _LanguageID.Length > 0)
				{
					result = result + '(' + _LanguageID + ')';
				}
				return result;
			}
		}
		public string FolderName
		{
			get { return _FolderName; }
			// Assigning the current value does nothing; any other value reselects the active
			// storage.
			set
			{
				if (_FolderName == value)
					return;
				_FolderName = value;
				SelectActiveStorageObject();
			}
		}
		public string FileExtension
		{
			get { return _StorageObject.FileExtension; }
		}
		public string LanguageID
		{
			get { return _LanguageID; }
			// Assigning the current value does nothing; any other value reselects the active
			// storage for the current folder.
			set
			{
				if (_LanguageID == value)
					return;
				_LanguageID = value;
				SelectActiveStorageObject();
			}
		}
		public string[] Sections
		{
			get { return _StorageObject.Sections; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string FileName
		{
			get { return _StorageObject.FileName; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool Modified
		{
			get { return _StorageObject.Modified; }
			set
			{
				_StorageObject.Modified = value;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public object StorageObjectFile
		{
			get { return _StorageObject.StorageObjectFile; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public StorageObjectType StorageObjectType
		{
			get { return _StorageObjectType; }
			set
			{
				_StorageObjectType = value;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SuppressErrorDialog
		{
			get { return _SuppressErrorDialog; }
			set { _SuppressErrorDialog = value; }
		}
	}
	/// <summary>
	/// Records the storage's display name when the exception is built, and carries it through
	/// serialization under the "Name" key.
	/// </summary>
	[Serializable]
	public class DecoupledStorageException : ZenmeRixException, ISerializable
	{
		private const string STR_Name = "Name";
		/// <summary>
		/// Reads back the name that GetObjectData stored.
		/// </summary>
		protected DecoupledStorageException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			_Name = info.GetString(STR_Name);
		}
		private string _Name;
		public DecoupledStorageException(DecoupledStorage storage)
		{
			// A null storage throws NullReferenceException here, as it does in every constructor
			// below.
			_Name = storage.DisplayName;
		}
		public DecoupledStorageException(DecoupledStorage storage, string message)
			: base(message)
		{
			_Name = storage.DisplayName;
		}
		/// <summary>
		/// The message is built with string.Format, so placeholders that do not match args throw
		/// FormatException.
		/// </summary>
		public DecoupledStorageException(DecoupledStorage storage, string message, params object[] args)
			: base(string.Format(message, args))
		{
			_Name = storage.DisplayName;
		}
		public DecoupledStorageException(DecoupledStorage storage, string message, Exception innerException)
			: base(message, innerException)
		{
			_Name = storage.DisplayName;
		}
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// Adds the name before the base data, which the serialization constructor reads back.
			info.AddValue(STR_Name, _Name);
			base.GetObjectData(info, context);
		}
		public string Name
		{
			get { return _Name; }
		}
	}
}
