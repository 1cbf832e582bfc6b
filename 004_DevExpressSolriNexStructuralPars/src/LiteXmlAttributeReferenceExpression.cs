/*
 * Adds nothing to its qualified base reference but its own element type and resolution. Its Clone
 * builds this class, so a copy stays an attribute axis.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An XML attribute axis (element.@name in Visual Basic): the attribute's name, qualified by
	/// the element expression.
	/// </summary>
	[Serializable]
	internal class LiteXmlAttributeReferenceExpression : LiteQualifiedElementReferenceExpression, IXmlAttributeReferenceExpression {
		public LiteXmlAttributeReferenceExpression() {
		}
		public LiteXmlAttributeReferenceExpression(LiteExpression qualifier, string name)
			: base(qualifier, name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlAttributeReferenceExpression result = new LiteXmlAttributeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			// The cast picks the resolver's overload for XML attribute axes; with no resolver the
			// result is null.
			return resolver.Resolve((IXmlAttributeReferenceExpression)this);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlAttributeReferenceExpression; }
		}
	}
}
