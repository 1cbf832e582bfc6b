/*
 * Base for element instructions that holds two flags, whether to process references and interface
 * qualifiers. A constructor chain sets them once, properties can change them later, and subclasses
 * share a test for method-reference elements.
 */
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	public abstract class ElementInstruction : IElementInstruction
	{
		private bool _ProcessReferences;
		private bool _ProcessInterfaceQualifiers;

		/// <summary>
		/// Chains to the one-flag constructor and then to the two-flag one, so both flags start
		/// false.
		/// </summary>
		public ElementInstruction()
			: this(false)
		{
		}

		public ElementInstruction(bool processInterfaceQualifiers)
			: this(processInterfaceQualifiers, false)
		{
		}

		public ElementInstruction(bool processInterfaceQualifiers, bool processReferences)
		{
			_ProcessInterfaceQualifiers = processInterfaceQualifiers;
			_ProcessReferences = processReferences;
		}

		/// <summary>
		/// Returns false for null; otherwise true only for method calls, method exits, method
		/// references and constructor exits, judged by element type.
		/// </summary>
		protected virtual bool IsValidMethodReference(IElement element)
		{
			if (element == null)
				return false;
			LanguageElementType elementType = element.ElementType;
			switch (elementType)
			{
				case LanguageElementType.MethodCallExpression:
				case LanguageElementType.MethodExit:
				case LanguageElementType.MethodReference:
					return true;
			}
			return (elementType == LanguageElementType.ConstructorExit);
		}

		public bool ProcessReferences { get { return _ProcessReferences; } set { _ProcessReferences = value; } }
		public bool ProcessInterfaceQualifiers { get { return _ProcessInterfaceQualifiers; } set { _ProcessInterfaceQualifiers = value; } }
	}

}
