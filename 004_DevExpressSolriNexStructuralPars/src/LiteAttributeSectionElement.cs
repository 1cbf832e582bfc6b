/*
 * Attributes are kept in a collection created on the first AddAttribute, or when a clone or a read
 * brings some. Visiting, child enumeration, replacement, cloning and serialization all work on
 * that one list. A null list means the section has no attributes, and the Attributes property then
 * gives the empty collection from EmptyLiteElements.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An attribute section ([A, B(1)] or &lt;A, B(1)&gt;): its attributes in order, and whether it
	/// names its target (assembly:, module:, return: ...); a section without a target node stands
	/// for global attributes.
	/// </summary>
	[Serializable]
	class LiteAttributeSectionElement : LiteSolidElement, IAttributeSectionElement {
		/// <summary>
		/// Stays null while the section has no attributes, so every member that reads it checks for
		/// null first.
		/// </summary>
		LiteAttributeElementCollection _AttributeList;
		bool _HasTargetNode;

		protected override void Accept(IElementVisitor visitor) {
			if(_AttributeList != null)
				LiteModelUtils.VisitNodeList(_AttributeList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_AttributeList == null)
				yield break;
			foreach(IElement attribute in _AttributeList)
				yield return attribute;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteAttributeSectionElement src = source as LiteAttributeSectionElement;
			if(src == null)
				return;
			_HasTargetNode = src._HasTargetNode;
			if(src._AttributeList != null) {
				// The "as" cast keeps the copy because DeepClone builds through CreateInstance,
				// and LiteAttributeElementCollection overrides that to return its own class.
				_AttributeList = ((NodeList)src._AttributeList).DeepClone(options) as LiteAttributeElementCollection;
				// The cloned list is handed to SetParent after it is assigned to the field, so the
				// copied attributes are tied to this section and not to the source.
				SetParent(_AttributeList);
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Only an element found in the attribute list is replaced; any other element is left
			// alone, and the base class is not called.
			if(LiteElementHelper.Contains(_AttributeList, oldElement))
				LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
		}
		public void AddAttribute(LiteAttributeElement attribute) {
			if(attribute == null)
				return;
			// Created lazily, so a section that never gets an attribute keeps no list at all.
			if(_AttributeList == null)
				_AttributeList = new LiteAttributeElementCollection();
			LiteElementHelper.AddElement(this, _AttributeList, attribute);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Starting from an empty section and copying through CloneDataFrom brings the base
			// data, the target flag and deep copies of the attributes.
			LiteAttributeSectionElement result = new LiteAttributeSectionElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Base data, the target flag, then the attributes; ReadData reads them in this order.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_HasTargetNode);
			LiteElement.Write(writer, _AttributeList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// Must follow WriteData's order: the base data, then the flag, then the list.
			_HasTargetNode = reader.ReadBoolean();
			// ReadElements replaces the field through ref, and the attributes are read against
			// this section's FirstSourceFile.
			ReadElements(ref _AttributeList, reader, FirstSourceFile);
		}
		public bool HasTargetNode {
			get { return _HasTargetNode; }
			set { _HasTargetNode = value; }
		}
		public IAttributeElementCollection Attributes {
			get {
				// Gives an empty collection rather than null, so callers can enumerate without a
				// check.
				if(_AttributeList == null)
					return EmptyLiteElements.EmptyIAttributeElementCollection;
				return _AttributeList;
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AttributeSection; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
	}
}
