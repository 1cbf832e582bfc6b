/*
 * Wraps one File table row of an assembly, exposing its name, metadata flag and hash value, and
 * can open the named file as a separate metadata scope and return that scope's module.
 */
using System;
using System.IO;
using System.Text;

using DevExpress.ZenmeRix.Diagnostics.MetaData;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.FileInfo
	//
	//////////////////////////////////////////////////
	internal class FileInfo
		: AssemblyItem, IFileInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataFileRow m_Row;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public FileInfo(
			MetaDataScope scope,
			uint token,
			AssemblyInfo assembly
			)
			: base(scope, token, assembly)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataFileRow;
			this.m_Row.ParentInfo = this;
		}

		public FileInfo(
			MetaDataScope scope,
			MetaDataTableRow row,
			AssemblyInfo assembly)
			: base(scope, row, assembly)
		{
			this.m_Row = row as MetaDataFileRow;
			this.m_Row.ParentInfo = this;
		}


		//////////////////////////////////////////////////
		//
		// Public methods.
		//

		public override void BuildDisplayText(StringBuilder builder,
			DisplayTextOptions options)
		{
			builder.Append(Name);
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		public override string Name
		{
			get { return this.m_Row.Name; }
		}

		public IModuleInfo Resolve()
		{
			// The file is looked for beside the scope that lists it: for a scope at
			// C:\app\main.dll and the name part.netmodule, the path becomes C:\app\part.netmodule.
			string dir = System.IO.Path.GetDirectoryName(base.Scope.Location);

			string location = Path.Combine(dir, this.Name);
			Log.SendMsg("Resolving module scope: '{0}'", location);

			// Opening goes through ScopeManager, so the returned module belongs to a scope read
			// from that path.
			IMetaDataScope scope = ScopeManager.FromFile(location);
			return scope.Module;
		}

		public bool IsMetaData
		{
			// True only when the row's flags mark the file as containing metadata.
			get { return CorFileFlags.IsFfContainsMetaData(this.m_Row.Flags); }
		}

		public byte[] HashValue
		{
			get { return this.m_Row.HashValue; }
		}
	}
}
