/*
 * Reads and changes the source-control state of files through the Visual Studio SCC manager and
 * query-edit services. Each SourceFile and Document overload reduces its argument to a path.
 * Status queries then go to GetFileSccStatus, which asks the SCC manager for one path's flags.
 * Check-out requests go to CheckOutFiles(string[], bool), which filters the paths and asks the
 * query-edit service to make them editable. Status checks test bit masks with StatusIsAllowed. The
 * list filters keep input order and drop null entries and nodes that are not SourceFile.
 */
using System;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using EnvDTE;
using EnvDTE80;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.StructuralParser;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.Core
{
	#region SCCUtils
	public static class SCCUtils
	{
		#region Utils
		/// <summary>
		/// True only when every bit of statusFlag is set in fileStatus: status 0b0101 with flag
		/// 0b0001 gives true, while flag 0b0011 masks to 0b0001 and so gives false.
		/// </summary>
		static bool StatusIsAllowed(uint fileStatus, uint statusFlag)
		{
			return (fileStatus & statusFlag) == statusFlag;
		}
		#endregion
		#region GetFileSccStatus
		public static uint GetFileSccStatus(string filePath) 
		{
			// uint.MaxValue is the value returned for an empty path or a failed query; with every
			// bit set, StatusIsAllowed reads it as carrying any flag.
			if(filePath == null || filePath.Length == 0) return uint.MaxValue;
			int count = 1;
			string[] filePaths = {filePath};
			// GetSccGlyph fills parallel arrays with one slot per path, so both output arrays are
			// sized to count.
			VsStateIcon[] vsSCCStatus = new VsStateIcon[count];
			uint[] SCCFlags = new uint[count];
			if( HResult.Failed(VisualStudioServices.VsSccManager.GetSccGlyph(count, filePaths, vsSCCStatus, SCCFlags)) ) return uint.MaxValue;
			if(SCCFlags == null || SCCFlags.Length == 0) return uint.MaxValue;
			return SCCFlags[0];
		}
		public static uint GetFileSccStatus(SourceFile file) 
		{
			if(file == null ) return uint.MaxValue;
			return GetFileSccStatus(file.Name);
		}
		#endregion
		#region GetDocumentSccStatus
		public static uint GetDocumentSccStatus(Document document)
		{
			if(document == null)
				return uint.MaxValue;
			return GetFileSccStatus(document.FullName);
		}
		#endregion
	#region GetFileCheckOutAbility
		/// <summary>
		/// True when the file is controlled, not checked out by another user and not locked; the
		/// all-bits failure value gives false, because OUTOTHER also reads as set.
		/// </summary>
		public static bool GetFileCheckOutAbility(string filePath) 
		{
			uint fileSccStatus = GetFileSccStatus(filePath);
			return StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_CONTROLLED) 
				&& !StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_OUTOTHER)
				&& !StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_LOCKED);
		}
		public static bool GetFileCheckOutAbility(SourceFile file) 
		{
			if(file == null) return false;
			return GetFileCheckOutAbility(file.Name);
		}
		#endregion
		#region GetDocumentCheckOutAbility
		public static bool GetDocumentCheckOutAbility(Document document)
		{
			if(document == null) return false;
			return GetFileCheckOutAbility(document.FullName);
		}
		#endregion
		#region FileIsUnderSourceControl
		/// <summary>
		/// True when the file is controlled and is either not checked out or checked out by another
		/// user; the all-bits failure value gives true, since CONTROLLED and OUTOTHER both read as
		/// set.
		/// </summary>
		public static bool FileIsUnderSourceControl(string filePath)
		{
			uint fileSccStatus = GetFileSccStatus(filePath);
			return StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_CONTROLLED) 
				&& (!StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_CHECKEDOUT) 
				|| StatusIsAllowed(fileSccStatus, (uint)__SccStatus.SCC_STATUS_OUTOTHER));
		}
		public static bool FileIsUnderSourceControl(SourceFile file) 
		{
			if(file == null ) return false;
			return FileIsUnderSourceControl(file.Name);
		}
		#endregion
		#region DocumentIsUnderSourceControl
		public static bool DocumentIsUnderSourceControl(Document document)
		{
			if(document == null) return false;
			return FileIsUnderSourceControl(document.FullName);
		}
		#endregion
		#region FilterFilesUnderSourceControl
		/// <summary>
		/// Null or empty input gives an empty array rather than null, so callers can read Length
		/// directly; null paths are skipped.
		/// </summary>
		public static string[] FilterFilesUnderSourceControl(string[] filesPaths)
		{
			if(filesPaths == null || filesPaths.Length == 0) return new string[0];
			StringCollection sc = new StringCollection();
			for(int a1 = 0; a1 < filesPaths.Length; a1++)
			{
				string filePath = filesPaths[a1];
				if(filePath != null && FileIsUnderSourceControl(filePath)) sc.Add(filePath);
			}
			string[] res = new string[sc.Count];
			sc.CopyTo(res, 0);
			return res;
		}
		

		/// <summary>
		/// A null list gives a new empty NodeList, and nodes that are not SourceFile are left out.
		/// </summary>
		public static NodeList FilterFilesUnderSourceControl(NodeList files)
		{
			NodeList res = new NodeList();
			if(ReferenceEquals(files, null)) return res;

			for(int a1 = 0; a1 < files.Count; a1++)
			{
				SourceFile file = files[a1] as SourceFile;
				if(!ReferenceEquals(file, null) && FileIsUnderSourceControl(file))
					res.Add(file);
			}
			return res;
		}
		#endregion
		#region FilterCheckOutAbleFiles
		public static NodeList FilterCheckOutAbleFiles(NodeList files)
		{
			NodeList res = new NodeList();
			if(ReferenceEquals(files, null)) return res;
			for(int a1 = 0; a1 < files.Count; a1++)
			{
				SourceFile file = files[a1] as SourceFile;
				if(!ReferenceEquals(file, null) && GetFileCheckOutAbility(file))
					res.Add(file);
			}
			return res;
		}
		#endregion
		#region CheckOutDocument(s)
		public static bool CheckOutDocument(Document document)
		{
			if(document == null) return false;
			return CheckOutFile(document.FullName);
		}
		#endregion
		#region CheckOutFile(s)
		public static bool CheckOutFile(SourceFile file)
		{
			if(file == null) return false;
			return CheckOutFile(file.Name);
		}
		public static bool CheckOutFile(string filePath)
		{
			if(filePath == null || filePath.Length == 0) return false;
			return CheckOutFiles(new string[]{filePath});
		}
		public static bool CheckOutDocuments(DocumentCollection documents)
		{
			return  CheckOutDocuments(documents, false);
		}
		/// <summary>
		/// A null or empty collection returns false, whereas the string[] overload returns true
		/// when no path passes its filter.
		/// </summary>
		public static bool CheckOutDocuments(DocumentCollection documents, bool usePrompting)
		{
			if(documents == null || documents.Count == 0) return false;
			string[] filePaths = new string[documents.Count];
			for(int a1 = 0; a1 < documents.Count; a1++)
				filePaths[a1] =  documents[a1].FullName;
			return CheckOutFiles(filePaths, usePrompting);

		}
		
		public static bool CheckOutFiles(NodeList files)
		{
			return CheckOutFiles(files, false);
		}
		public static bool CheckOutFiles(NodeList files, bool usePrompting)
		{
			if(files == null || files.Count == 0) return false;
			StringCollection sc = new StringCollection();
			for(int a1 = 0; a1 < files.Count; a1++)
			{
				SourceFile file = files[a1] as SourceFile;
				if(file != null) sc.Add(file.Name);
			}
			string[] filePaths = new string[sc.Count];
			sc.CopyTo(filePaths, 0);
			return CheckOutFiles(filePaths, usePrompting);
		}
		public static bool CheckOutFiles(string[] filePaths)
		{
			return CheckOutFiles(filePaths, false);
		}
		/// <summary>
		/// Only paths that FileIsUnderSourceControl accepts are sent to QueryEditFiles; when none
		/// remain, the method returns true without calling the service.
		/// </summary>
		public static bool CheckOutFiles(string[] filePaths, bool usePrompting)
		{
			string[] filesForQEdit = FilterFilesUnderSourceControl(filePaths);
			if(filesForQEdit == null || filesForQEdit.Length == 0) return true;
			int filesCount = filesForQEdit.Length;
			tagVSQueryEditFlags queryEditFlags = 0;
			// Without prompting, the query is sent in silent mode combined with the extra flag bit
			// shown here.
			if(!usePrompting)
				queryEditFlags = tagVSQueryEditFlags.QEF_SilentMode | (tagVSQueryEditFlags)0x40;
			uint pdwQEditResult;
			uint pfEditVerdict;
			VisualStudioServices.VsQueryEditQuerySave.QueryEditFiles((uint)queryEditFlags, filesCount, filesForQEdit, null, null, out pdwQEditResult, out pfEditVerdict);
			// Success is judged only by pdwQEditResult being zero.
			return pdwQEditResult == 0;
		}
		#endregion
	}
	#endregion
}
