/*
 * Adds a preview flag and an abstract per-target step that returns a FileChangeCollection for a
 * declaration and target pair resolved through a SourceTreeResolver.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.Core.Replacement
{
	public abstract class ElementProcessInstructionBase : ElementInstruction, IElementProcessInstruction
	{
		private bool _ForPreview;

		public abstract FileChangeCollection GetChangesForTarget(SourceTreeResolver resolver, IElement declaration, IElement target);

		public ElementProcessInstructionBase() : this(false) { }
		public ElementProcessInstructionBase(bool forPreview) : this(forPreview, false) { }
		/// <summary>
		/// Unlike ElementInstruction, this chain defaults processReferences to true, so the
		/// parameterless form yields preview false, qualifiers false and references true.
		/// </summary>
		public ElementProcessInstructionBase(bool forPreview, bool processInterfaceQualifiers) : this(forPreview, processInterfaceQualifiers, true) { }
		public ElementProcessInstructionBase(bool forPreview, bool processInterfaceQualifiers, bool processReferences) : base(processInterfaceQualifiers, processReferences) { _ForPreview = forPreview; }

		public bool ForPreview { get { return _ForPreview; } set { _ForPreview = value; } }
	}
}
