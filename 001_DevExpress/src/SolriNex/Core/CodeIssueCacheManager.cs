/*
 * Saves cached code issues for each source file in one binary file inside a storage folder and
 * reads them back. The file starts with a version header and the number of files. For each file it
 * then holds the issue count, the path relative to the solution root, a FileSignature of the file
 * on disk, and the issues themselves. Reading rebuilds full paths and drops the issues of any file
 * whose current signature no longer matches the stored one. Counts, paths and issues go through
 * BinaryFormatter and signatures through BinaryWriter or BinaryReader on the same stream, so
 * writing and reading must follow the same order.
 */
using System;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Collections.Generic;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.General;

namespace DevExpress.SolriNex.Core{	
	/// <summary>
	/// Header of one file's record; IsValid is true when built by the constructor and is set false
	/// on reading when the file on disk has changed.
	/// </summary>
	public struct CodeIssueFileSignature {
		int _IssueCount;
		string _FileName;
		bool _IsValid;
		public CodeIssueFileSignature(string fileName, int issueCount) {
			_IssueCount = issueCount;
			_FileName = fileName;
			_IsValid = true;
		}
		public int IssueCount {
			get { return _IssueCount; }
			set { _IssueCount = value; }
		}
		public string FileName {
			get { return _FileName; }
			set { _FileName = value; }
		}
		public bool IsValid {
			get { return _IsValid; }
			set { _IsValid = value; }
		}
	}
	public class CodeIssuesCacheManager {
		const string STR_IssuesCacheFileName = "issues.dxcache";
		/// <summary>
		/// With createNew, any existing file is deleted and a new one is created. Otherwise a
		/// missing file gives null. An empty fileName gives null in both cases.
		/// </summary>
		Stream GetStream(string solutionRoot, string fileName, bool createNew) {
			if (string.IsNullOrEmpty(fileName))
				return null;
			FileMode fileMode = FileMode.Open;
			if (createNew) {
				fileMode = FileMode.Create;
				if (File.Exists(fileName))
					File.Delete(fileName);
			}
			else
				if (!File.Exists(fileName))
					return null;
			return new FileStream(fileName, fileMode);
		}
		void CloseStream(Stream stream) {
			if (stream == null) return;
			stream.Close();
		}
		void SerializeSignature(CodeIssueFileSignature codeIssueFileSignature, string solutionRoot, Stream issuesStream, BinaryFormatter formatter) {
			formatter.Serialize(issuesStream, codeIssueFileSignature.IssueCount);
			string fileName = codeIssueFileSignature.FileName;
			string relativePath = fileName;
			// Strips the root and the separator after it: root "R" and file "R\a.cs" give "a.cs".
			// Paths outside the root are stored in full.
			if (fileName.StartsWith(solutionRoot))
				relativePath = fileName.Remove(0, solutionRoot.Length + 1);
			formatter.Serialize(issuesStream, relativePath);
			FileSignature signature = new FileSignature(fileName);
			BinaryWriter writer = new BinaryWriter(issuesStream);
			signature.Write(writer);
		}		

		void SerializeIssues(string fileName, string solutionRoot, List<CodeIssue> issues, Stream issuesStream, BinaryFormatter formatter) {
			int count = issues.Count;
			CodeIssueFileSignature signature = new CodeIssueFileSignature(fileName, count);
			SerializeSignature(signature, solutionRoot, issuesStream, formatter);
			for (int i = 0; i < count; i++)
				formatter.Serialize(issuesStream, issues[i]);
		}
		/// <summary>
		/// Reads one record header and marks it invalid when a FileSignature taken from the current
		/// file on disk does not match the stored one.
		/// </summary>
		CodeIssueFileSignature ReadCodeIssueFileSignature(string solutionRoot, Stream issuesStream, BinaryFormatter formatter ) {
			int count = (int)formatter.Deserialize(issuesStream);
			string fileName = (string)formatter.Deserialize(issuesStream);
			string fullPath = Path.Combine(solutionRoot, fileName);
			BinaryReader reader = new BinaryReader(issuesStream);
			FileSignature storedSignature = FileSignature.Read(reader);
			FileSignature currentSignature = new FileSignature(fullPath);
			if (!currentSignature.Match(storedSignature))
				return new CodeIssueFileSignature(fullPath, count) { IsValid = false};
			return new CodeIssueFileSignature(fullPath, count);
		}
		bool DeserializeIssues(string solutionRoot, out string fileName, out List<CodeIssue> issues, Stream issuesStream, BinaryFormatter formatter) {
			CodeIssueFileSignature signature = ReadCodeIssueFileSignature(solutionRoot, issuesStream, formatter);
			fileName = signature.FileName;
			issues = new List<CodeIssue>();
			// All issues are read even for an invalid record, so the stream ends up at the start
			// of the next record.
			for (int i = 0; i < signature.IssueCount; i++) {
				CodeIssue issue = formatter.Deserialize(issuesStream) as CodeIssue;
				issues.Add(issue);
			}
			if (!signature.IsValid)
				return false;
			return true;
		}

		void CreateZenmeRixFolder(string solutionRoot) {
			if (!Directory.Exists(solutionRoot))
				Directory.CreateDirectory(solutionRoot);
		}

		/// <summary>
		/// Writes the whole cache, replacing any earlier cache file. Errors are logged instead of
		/// thrown, and the stream is closed in every case.
		/// </summary>
		public void SerializeCache(Dictionary<string, List<CodeIssue>> issuesCache, string solutionRoot, string storagePath) {
			if (string.IsNullOrEmpty(solutionRoot) || string.IsNullOrEmpty(storagePath))
				return;
			CreateZenmeRixFolder(storagePath);
			Stream issuesStream = GetStream(storagePath, Path.Combine(storagePath, STR_IssuesCacheFileName), true);
			try {
				CacheUtils.WriteCacheVersion(issuesStream);
				BinaryFormatter formatter = new BinaryFormatter();
				formatter.Serialize(issuesStream, issuesCache.Count);
				foreach (KeyValuePair<string, List<CodeIssue>> pair in issuesCache) {
					string fileName = pair.Key;
					List<CodeIssue> issues = pair.Value;
					SerializeIssues(fileName, solutionRoot, issues, issuesStream, formatter);					
				}
			}
			catch (Exception e) {
				Log.SendException("Exception while trying to serialize cache", e);
			}
			finally {
				CloseStream(issuesStream);
			}
		}
		/// <summary>
		/// Returns an empty dictionary when an argument is empty, the cache file is missing or
		/// cannot be opened, or the version check fails. If reading throws, the error is logged and
		/// the entries read so far are returned.
		/// </summary>
		public Dictionary<string, List<CodeIssue>> DeserializeCache(string solutionRoot, string storagePath) {
			Dictionary<string, List<CodeIssue>> cache = new Dictionary<string, List<CodeIssue>>();
			if (string.IsNullOrEmpty(storagePath) || string.IsNullOrEmpty(solutionRoot))
				return cache;
			string fileName = Path.Combine(storagePath, STR_IssuesCacheFileName);
			if (!File.Exists(fileName))
				return cache;			
			Stream issuesStream = GetStream(storagePath, fileName, false);
			if(issuesStream == null) {
				Log.SendErrorWithStackTrace("Can't get code issues cache stream.");
				return cache;
			}
			try {
				if(!CacheUtils.CheckVersion(issuesStream))
					return cache;
				BinaryFormatter formatter = new BinaryFormatter();
				int fileCount = (int)formatter.Deserialize(issuesStream);
				for (int i = 0; i < fileCount; i++) {
					string key = string.Empty;
					List<CodeIssue> issues = null;
					// Records that fail the signature check are skipped; a duplicate key would
					// throw from Add and end the reading.
					if (DeserializeIssues(solutionRoot, out key, out issues, issuesStream, formatter))
						cache.Add(key, issues);
				}
			}
			catch (Exception e) {
				Log.SendException("Exception while trying to deserialize cache", e);
			}
			finally {
				CloseStream(issuesStream);
			}
			return cache;
		}
	}
}
