/*
 * Exposes code style settings (visibility scopes, identifier prefixes and suffixes, formatting
 * switches and the formatting service) as a loader service whose members all forward to one static
 * engine. The engine is found lazily: reading Engine while it is null asks the loader for the
 * "CodeStyle" service and logs an error if that service is absent. Because the engine is static,
 * every instance shares it, and any forwarding member called while it is still null throws
 * NullReferenceException.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeStyle.Formatting;
using DevExpress.ZenmeRix.CodeStyle;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// Holds no instance state; every interface member below reads or writes through the static
	/// Engine.
	/// </summary>
	internal sealed class CodeStyleServices : Service, ICodeStyleServices {
		/// <summary>
		/// Shared by all instances and assigned only through the Engine setter, so it stays null
		/// until something sets it.
		/// </summary>
		private static ICodeStyleServices _Engine;
		internal CodeStyleServices() { }

		/// <summary>
		/// Nothing to set up or tear down here, because the engine is attached through the static
		/// Engine setter and not during initialization.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause) {
		}

		protected internal override void FinalizeService(FinalizeCause cause) {
		}

		protected internal override string Name {
			get {
				// Same key that the Engine getter passes to DemandService.
				return "CodeStyle";
			}
		}

		internal static ICodeStyleServices Engine {
			get {
				// Only a null engine triggers a demand; once one is set, later reads return it
				// without contacting the loader.
				if (_Engine == null) {
					// HasFlag tests just the ServiceNotPresent bit, so other demand results pass
					// silently; the getter never throws here and can still return null below.
					if (SolriNex.LoaderEngine.DemandService("CodeStyle").HasFlag(DemandResult.ServiceNotPresent))
						DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Attempt to demand ICodeStyleServices has failed.");
				}
				return _Engine;
			}
			set {
				// Replacing one non-null engine with another is refused, while assigning null is
				// allowed; that clears the engine, so the next read demands the service again.
				if (_Engine != null && value != null)
					throw new InvalidOperationException("ICodeStyleServices.Engine is already set.");
				_Engine = value;
			}
		}

#pragma warning disable 618
		/// <summary>
		/// Each member from here on forwards straight to Engine with no caching, so a changed
		/// engine setting shows up on the next read.
		/// </summary>
		public bool SuppressDefaultAccessModifiers {
			get {
				return Engine.SuppressDefaultAccessModifiers;
			}
		}
		public bool FormatTemplate {
			get {
				return Engine.FormatTemplate;
			}
		}
		public bool FormatSmartPaste {
			get {
				return Engine.FormatSmartPaste;
			}
		}
		public bool FormatDuplicateLine {
			get {
				return Engine.FormatDuplicateLine;
			}
		}
		public bool FormatMultiLineEmbedding {
			get {
				return Engine.FormatMultiLineEmbedding;
			}
		}
		public bool FormatSingleLineEmbedding {
			get {
				return Engine.FormatSingleLineEmbedding;
			}
		}
		public bool FormatAutoDeclaration {
			get {
				return Engine.FormatAutoDeclaration;
			}
		}
		public bool FormatCodeLibraryClip {
			get {
				return Engine.FormatCodeLibraryClip;
			}
		}
		public bool FormatRefactoring {
			get {
				return Engine.FormatRefactoring;
			}
		}
		public bool FormatSelectionInversion {
			get {
				return Engine.FormatSelectionInversion;
			}
		}
		public MemberVisibility ScopeField {
			get {
				return Engine.ScopeField;
			}
		}
		public MemberVisibility ScopeConstant {
			get {
				return Engine.ScopeConstant;
			}
		}
		public MemberVisibility ScopeMethod {
			get {
				return Engine.ScopeMethod;
			}
		}
		public MemberVisibility ScopeProperty {
			get {
				return Engine.ScopeProperty;
			}
		}
		public MemberVisibility ScopeEvent {
			get {
				return Engine.ScopeEvent;
			}
		}
		public MemberVisibility ScopeType {
			get {
				return Engine.ScopeType;
			}
		}
		public MemberVisibility ScopeNestedType {
			get {
				return Engine.ScopeNestedType;
			}
		}
		public string PrefixLocal {
			get {
				return Engine.PrefixLocal;
			}
		}
		public string SuffixLocal {
			get {
				return Engine.SuffixLocal;
			}
		}
		public string PrefixParam {
			get {
				return Engine.PrefixParam;
			}
		}
		public string SuffixParam {
			get {
				return Engine.SuffixParam;
			}
		}
		public string PrefixField {
			get {
				return Engine.PrefixField;
			}
		}
		public string SuffixField {
			get {
				return Engine.SuffixField;
			}
		}
		public bool HasLocalStyle(string name) {
			return Engine.HasLocalStyle(name);
		}
		public bool HasFieldStyle(string name) {
			return Engine.HasFieldStyle(name);
		}
		public bool HasParamStyle(string name) {
			return Engine.HasParamStyle(name);
		}
		public IFormattingService Formatting {
			get {
				return Engine.Formatting;
			}
		}
		/// <summary>
		/// The only writable member; its setter changes the setting on the shared engine, which
		/// affects every caller.
		/// </summary>
		public bool UseMemberSections {
			get {
				return Engine.UseMemberSections;
			}
			set {
				Engine.UseMemberSections = value;
			}
		}

		[Obsolete("Use ScopeField instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility FieldScope {
			get {
				return Engine.ScopeField;
			}
		}
		[Obsolete("Use ScopeConstant instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility ConstantScope {
			get {
				return Engine.ScopeConstant;
			}
		}
		[Obsolete("Use ScopeMethod instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility MethodScope {
			get {
				return Engine.ScopeMethod;
			}
		}
		[Obsolete("Use ScopeProperty instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility PropertyScope {
			get {
				return Engine.ScopeProperty;
			}
		}
		[Obsolete("Use ScopeEvent instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility EventScope {
			get {
				return Engine.ScopeEvent;
			}
		}
		[Obsolete("Use ScopeType instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility TypeScope {
			get {
				return Engine.ScopeType;
			}
		}
		[Obsolete("Use ScopeNestedType instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public MemberVisibility NestedTypeScope {
			get {
				return Engine.ScopeNestedType;
			}
		}
#pragma warning restore 618
	}
}
