/*
 * A qualified reference that also records which XML axis it takes. Clone creates an empty instance
 * and fills it through CloneDataFrom, which copies the axis after the base's data. Resolve hands
 * the reference to the resolver's overload for XML element references and returns null when there
 * is no resolver.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An XML child or descendant axis (element.&lt;name&gt;, element...&lt;name&gt; in Visual
	/// Basic): the element name, qualified by the element expression, and which axis it takes.
	/// </summary>
	[Serializable]
	internal class LiteXmlElementReferenceExpression : LiteQualifiedElementReferenceExpression, IXmlElementReferenceExpression {
		XmlReferenceType _XmlReferenceType;

		public LiteXmlElementReferenceExpression() {
		}
		public LiteXmlElementReferenceExpression(LiteExpression qualifier, string name, XmlReferenceType referenceType)
			: base(qualifier, name) {
			_XmlReferenceType = referenceType;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteXmlElementReferenceExpression reference = source as LiteXmlElementReferenceExpression;
			// A source of another kind leaves the axis as it was, which is the enum's default
			// value in a fresh clone.
			if(reference != null)
				_XmlReferenceType = reference._XmlReferenceType;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlElementReferenceExpression result = new LiteXmlElementReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve((IXmlElementReferenceExpression)this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// The axis is stored as its int value after the base's data, so ReadData must read it
			// at the same place.
			writer.Write((int)_XmlReferenceType);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The int is cast back without a check, so a number outside XmlReferenceType's members
			// comes through unchanged.
			_XmlReferenceType = (XmlReferenceType)reader.ReadInt32();
		}
		public XmlReferenceType XmlReferenceType {
			get { return _XmlReferenceType; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlElementReferenceExpression; }
		}
	}
}
