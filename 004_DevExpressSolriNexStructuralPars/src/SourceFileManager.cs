using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The files of a project on disk, by path (without regard to case), in the order they were added. While a
	/// file is open, the node that stands for it (the open document's node) is kept alive beside the disk file;
	/// released, only the disk file stays.
	/// </summary>
	public class SourceFileManager {
		readonly ILanguageService _LanguageService;
		readonly NodeList _DiskFiles = new NodeList();
		readonly Dictionary<string, SourceFile> _FilesByPath = new Dictionary<string, SourceFile>(StringComparer.OrdinalIgnoreCase);
		readonly Dictionary<SourceFile, SourceFile> _AliveObjects = new Dictionary<SourceFile, SourceFile>();

		public SourceFileManager(ILanguageService languageService) {
			_LanguageService = languageService;
		}
		public ILanguageService LanguageService {
			get { return _LanguageService; }
		}
		public NodeList DiskFiles {
			get { return _DiskFiles; }
		}

		/// <summary>
		/// The file of the path, added when the manager doesn't hold it yet; null for an empty path.
		/// </summary>
		public SourceFile AddDiskFile(string path) {
			if(string.IsNullOrEmpty(path))
				return null;
			SourceFile file = FindDiskFile(path);
			if(file != null)
				return file;
			return AddDiskFile(new SourceFile(path));
		}
		public SourceFile AddDiskFile(SourceFile file) {
			if(file == null || string.IsNullOrEmpty(file.Name))
				return null;
			SourceFile existing = FindDiskFile(file.Name);
			if(existing != null)
				return existing;
			_FilesByPath[file.Name] = file;
			file.SetIndex(_DiskFiles.Count);
			_DiskFiles.Add(file);
			return file;
		}
		public SourceFile FindDiskFile(string path) {
			SourceFile file;
			if(path != null && _FilesByPath.TryGetValue(path, out file))
				return file;
			return null;
		}
		/// <summary>
		/// The manager's file of the same path as the given file (the file itself when it is the manager's).
		/// </summary>
		public SourceFile FindDiskFile(ISourceFile file) {
			if(file == null)
				return null;
			return FindDiskFile(file.Name);
		}
		public void RemoveDiskFile(string path) {
			SourceFile file = FindDiskFile(path);
			if(file == null)
				return;
			_FilesByPath.Remove(path);
			_AliveObjects.Remove(file);
			_DiskFiles.Remove(file);
			for(int i = 0; i < _DiskFiles.Count; i++)
				((SourceFile)_DiskFiles[i]).SetIndex(i);
		}
		/// <summary>
		/// The file of the old path goes under the new one; nothing happens when the old path is unknown or the
		/// new one is taken.
		/// </summary>
		public void RenameDiskFile(string oldPath, string newPath) {
			SourceFile file = FindDiskFile(oldPath);
			if(file == null || string.IsNullOrEmpty(newPath) || FindDiskFile(newPath) != null)
				return;
			_FilesByPath.Remove(oldPath);
			file.SetFilePath(newPath);
			_FilesByPath[newPath] = file;
		}
		/// <summary>
		/// The node kept alive for the disk file (the open document's), or null.
		/// </summary>
		public object GetAliveObject(SourceFile file) {
			SourceFile alive;
			if(file != null && _AliveObjects.TryGetValue(file, out alive))
				return alive;
			return null;
		}
		/// <summary>
		/// Keeps the new node alive for the disk file; a null node releases it.
		/// </summary>
		public void ReplaceObject(SourceFile diskFile, SourceFile file) {
			if(diskFile == null)
				return;
			if(file == null || file == diskFile)
				_AliveObjects.Remove(diskFile);
			else
				_AliveObjects[diskFile] = file;
		}
		/// <summary>
		/// Lets go of what is kept alive for the file (the file may be the disk file or the node kept for it).
		/// </summary>
		public void ReleaseObject(SourceFile file) {
			if(file == null)
				return;
			if(_AliveObjects.Remove(file))
				return;
			SourceFile diskFile = FindDiskFile(file.Name);
			if(diskFile != null)
				_AliveObjects.Remove(diskFile);
		}
	}
}
