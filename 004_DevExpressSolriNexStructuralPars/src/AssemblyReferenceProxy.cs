/*
 * Wraps another AssemblyReference and answers for it. Each override except ElementType and Clone
 * forwards to the wrapped reference. When nothing is wrapped, each returns a default such as
 * false, zero, an empty string or null, or does nothing. ElementType always reports
 * AssemblyReferenceProxy whatever is wrapped. Clone builds a new proxy around the same wrapped
 * object rather than copying it.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.ComponentModel;

	class AssemblyReferenceProxy : AssemblyReference
	{
		#region fields
		/// <summary>
		/// Set by the public constructor. When it is null, as after the protected parameterless
		/// constructor, every forwarded member yields its default.
		/// </summary>
		AssemblyReference _Assembly;
		#endregion
		/// <summary>
		/// Initializes a new instance of AssemblyReferenceProxy
		/// </summary>
		protected AssemblyReferenceProxy() 
		{
		}
		/// <summary>
		/// Initializes a new instance of AssemblyReferenceProxy
		/// </summary>
		/// <param name="assembly">The assembly reference</param>
		public AssemblyReferenceProxy(AssemblyReference assembly) 
		{
		    // The object is held, not copied, so setters called through the proxy change the
		    // wrapped reference.
		    _Assembly = assembly;
		}
		#region Methods
		#region Obsolete
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void SetSourceProjectFullName(string fullName)
		{
			if (Assembly != null)
				Assembly.SetSourceProjectFullName(fullName);
		}
		#endregion
		/// <summary>
		/// With nothing wrapped, no reference counts as equal, so a collection's FindEqual never
		/// matches an empty proxy.
		/// </summary>
		public override bool IsEqual(VSLangProj.Reference reference)
		{
			if (Assembly != null)
				return Assembly.IsEqual(reference);
			return false;
		}
		public override bool IsEqual(AssemblyReference reference)
		{
			if (Assembly != null)
				return Assembly.IsEqual(reference);
			return false;
		}
		public override IElement FindElementByFullName(String fullName, bool cache, bool caseSensitive)
		{
			if (Assembly != null)
				return Assembly.FindElementByFullName(fullName,cache,caseSensitive);
			return null;
		}
		public override IElement FindElementByFullName(String fullName, bool cache, bool caseSensitive, bool complete)
		{
			if (Assembly != null)
				return Assembly.FindElementByFullName(fullName,cache,caseSensitive,complete);
			return null;
		}
		public override void InvalidateAssembly()
		{
			if (Assembly != null)
				Assembly.InvalidateAssembly();
		}
		/// <summary>
		/// The options are ignored; the clone shares the same wrapped reference, so both proxies
		/// see the same state.
		/// </summary>
		public override BaseElement Clone(ElementCloneOptions options)
		{
			return new AssemblyReferenceProxy(Assembly);
		}
		#endregion
		#region Properties
		/// <summary>
		/// The literal 0 is converted to the enum type when nothing is wrapped.
		/// </summary>
		public override VSLangProj.prjReferenceType Type { get { return Assembly != null ? Assembly.Type : 0; } }
		public override bool StrongName { get { return Assembly != null ? Assembly.StrongName : false; } } 
		public override String Version { get { return Assembly != null ? Assembly.Version : String.Empty; } } 
		public override int RevisionNumber { get { return Assembly != null ? Assembly.RevisionNumber : 0; } } 
		public override String PublicKeyToken { get { return Assembly != null ? Assembly.PublicKeyToken : String.Empty; } } 
		public override int MinorVersion { get { return Assembly != null ? Assembly.MinorVersion : 0; } } 
		public override int MajorVersion { get { return Assembly != null ? Assembly.MajorVersion : 0; } } 
		public override String Identity { get { return Assembly != null ? Assembly.Identity : String.Empty; } } 
		public override String Description { get { return Assembly != null ? Assembly.Description : String.Empty; } } 
		public override String Culture { get { return Assembly != null ? Assembly.Culture : String.Empty; } } 
		public override bool CopyLocal { get { return Assembly != null ? Assembly.CopyLocal : false; } } 
		public override int BuildNumber { get { return Assembly != null ? Assembly.BuildNumber : 0; } } 
		#region Obsolete
		/// <summary>
		/// Not forwarded: the proxy reports its own element type even when it wraps a reference.
		/// </summary>
		public override LanguageElementType ElementType { get { return LanguageElementType.AssemblyReferenceProxy; } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool HasFullName { get { return Assembly != null ? Assembly.HasFullName : false; } } 
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override string FullName { get { return Assembly != null ? Assembly.FullName : string.Empty; } set { if (Assembly != null)Assembly.FullName = value;} } 
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool IsBroken { get { return Assembly != null ? Assembly.IsBroken : false; } set { if (Assembly != null)Assembly.IsBroken = value;} }
		public override String SourceProjectFullName { get { return Assembly != null ? Assembly.SourceProjectFullName : string.Empty; } }
		public override bool IsProjectReference { get { return Assembly != null ? Assembly.IsProjectReference : false; } } 
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override AssemblyModelBase AssemblyModel { get { return Assembly != null ? Assembly.AssemblyModel : null; } } 
		public override System.Collections.Generic.IEnumerable<string> Aliases { get { return Assembly != null ? Assembly.Aliases : null; } } 
		/// <summary>
		/// Exposes the wrapped reference; it is null for an empty proxy.
		/// </summary>
		public AssemblyReference Assembly { get { return _Assembly; } } 
		#endregion
		#endregion
	}
}
