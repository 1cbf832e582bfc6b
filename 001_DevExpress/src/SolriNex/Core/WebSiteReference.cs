/*
 * Describes a web site reference from values its creator sets, not from a live object. The name,
 * path, strong name text, source project name and reference info are stored, and every other
 * property returns a fixed value.
 */
using System;
using DevExpress.ZenmeRix.WebProjectInfo;

namespace DevExpress.SolriNex.Core
{
	public class WebSiteReference : Reference
	{
		protected internal WebSiteReference(Project project)
			: base(project)
		{
		}
		private string _Name;
		private string _Path;
		private string _StrongNameString;
		private string _SourceProjectFullName;
		private WebSiteReferenceInfo _ReferenceInfo;
		protected internal WebSiteReferenceInfo ReferenceInfo
		{
			get { return _ReferenceInfo; }
			set { _ReferenceInfo = value; }
		}

		/// <summary>
		/// Removal is not supported for this kind of reference and always throws.
		/// </summary>
		public override void Remove()
		{
			throw new NotImplementedException("Can't remove web site reference.");
		}
		public void SetName(string name)
		{
			_Name = name;
		}
		public void SetPath(string path)
		{
			_Path = path;
		}
		public override string Name
		{
			get { return _Name; }
		}
		public override int BuildNumber
		{
			get { return -1; }
		}
		/// <summary>
		/// The setter discards the value, so CopyLocal always reads false.
		/// </summary>
		public override bool CopyLocal
		{
			get { return false; }
			set { }
		}
		public override string Culture
		{
			get { return string.Empty; }
		}
		public override string Description
		{
			get { return string.Empty; }
		}
		public override string Identity
		{
			get { return string.Empty; }
		}
		public override int MajorVersion
		{
			get { return -1; }
		}
		public override int MinorVersion
		{
			get { return -1; }
		}
		public override string Path
		{
			get { return _Path; }
		}
		public override string PublicKeyToken
		{
			get { return string.Empty; }
		}
		public override int RevisionNumber
		{
			get { return -1; }
		}
		/// <summary>
		/// True only for strong name text that is neither null nor empty: null or "" gives false,
		/// and any other string gives true.
		/// </summary>
		public override bool StrongName
		{
			get { return (StrongNameString != null) && (StrongNameString.Length > 0); }
		}
		public string StrongNameString
		{
			get { return _StrongNameString; }
			set { _StrongNameString = value; }
		}
		public override ReferenceType Type
		{
			get { return ReferenceType.Unknown; }
		}
		public override string Version
		{
			get { return string.Empty; }
		}

		public string SourceProjectFullName
		{
			get { return _SourceProjectFullName; }
			set { _SourceProjectFullName = value; }
		}

		public override bool SupportsSpecificVersion { get { return false; } }
		/// <summary>
		/// Writes are discarded, consistent with SupportsSpecificVersion being false.
		/// </summary>
		public override bool SpecificVersion { get { return false; } set { } }
	}
}
