/*
 * Adapts a Visual Studio reference to the Reference base type. Most properties read straight
 * through to the held reference object, and Remove deletes it from the project. The
 * specific-version members instead look the reference up again through the solution to reach the
 * Reference3 interface.
 */
using System;
using DevExpress.SolriNex.VSCore;
using VSLangProj;
using VSLangProj80;

namespace DevExpress.SolriNex.Core
{
	public class VSReference : Reference
	{
		private VSLangProj.Reference _ReferenceObject;

		protected internal VSReference(Project project, VSLangProj.Reference vsReference)
			: base(project)
		{
			// A null reference is rejected here, so every member can dereference the field without
			// checks.
			if (vsReference == null)
				throw new ArgumentNullException("vsReference");

			_ReferenceObject = vsReference;
		}

		internal VSLangProj.Reference ReferenceObject { get { return _ReferenceObject; } }

		/// <summary>
		/// Finds the owning project by name in the solution and the reference by this reference's
		/// Name. Returns null when there is no solution, the project is not found, or the found
		/// reference does not implement Reference3.
		/// </summary>
		private Reference3 GetReference3()
		{
			Reference3 result = null;
			if (SolriNex.Solution == null)
				return null;
			EnvDTE.Project projectObject = SolriNex.Solution.FindEnvDTEProject(this.Project.Name);
			if (projectObject != null)
			{
				VSLangProj.VSProject vsProject = projectObject.Object as VSLangProj.VSProject;
				result = vsProject.References.Find(Name) as Reference3;
			}
			return result;
		}

		public override void Remove()
		{
			_ReferenceObject.Remove();
		}

		public override string Name
		{
			get { return _ReferenceObject.Name; }
		}
		public override int BuildNumber
		{
			get { return _ReferenceObject.BuildNumber; }
		}
		public override bool CopyLocal
		{
			get { return _ReferenceObject.CopyLocal; }
			set { _ReferenceObject.CopyLocal = value; }
		}
		public override string Culture
		{
			get { return _ReferenceObject.Culture; }
		}
		public override string Description
		{
			get { return _ReferenceObject.Description; }
		}
		public override string Identity
		{
			get { return _ReferenceObject.Identity; }
		}
		public override int MajorVersion
		{
			get { return _ReferenceObject.MajorVersion; }
		}
		public override int MinorVersion
		{
			get { return _ReferenceObject.MinorVersion; }
		}
		public override string Path
		{
			get { return _ReferenceObject.Path; }
		}
		public override string PublicKeyToken
		{
			get { return _ReferenceObject.PublicKeyToken; }
		}
		public override int RevisionNumber
		{
			get { return _ReferenceObject.RevisionNumber; }
		}
		public override bool StrongName
		{
			get { return _ReferenceObject.StrongName; }
		}
		public override ReferenceType Type
		{
			// The cast carries the numeric value over unchanged.
			get { return (ReferenceType)_ReferenceObject.Type; }
		}
		public override string Version
		{
			get { return _ReferenceObject.Version; }
		}

		public override bool SupportsSpecificVersion
		{
			get { return (GetReference3() != null); }
		}
		/// <summary>
		/// Reads false and ignores writes when the Reference3 lookup fails, matching
		/// SupportsSpecificVersion being false.
		/// </summary>
		public override bool SpecificVersion
		{
			get
			{
				Reference3 reference3 = GetReference3();
				if (reference3 == null)
					return false;
				return reference3.SpecificVersion;
			}
			set
			{
				Reference3 reference3 = GetReference3();
				if (reference3 == null)
					return;
				reference3.SpecificVersion = value;
			}
		}
	}
}
