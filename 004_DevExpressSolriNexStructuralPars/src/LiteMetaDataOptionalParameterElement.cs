/*
 * Represents a parameter marked optional: it adds no data of its own, so cloning, visiting, child
 * enumeration and serialization all behave as in the base parameter, and only IsOptional reports
 * true.
 */
using System.Collections.Generic;
using StructureSourceModel;
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable()]
	internal class LiteMetaDataOptionalParameterElement : LiteMetaDataParameterElement
	{
		public LiteMetaDataOptionalParameterElement() { }
		public LiteMetaDataOptionalParameterElement(string name, ITypeReferenceExpression type)
			: base(name, type)
		{
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
		}
		private IEnumerable<IElement> GetBaseAllChildren()
		{
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			foreach (IElement element in GetBaseAllChildren())
			{
				yield return element;
			}
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;

			base.CloneDataFrom(source, options);

			if ((source is LiteMetaDataOptionalParameterElement) == false)
				return;

			LiteMetaDataOptionalParameterElement sourceElement = (LiteMetaDataOptionalParameterElement)source;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			base.ReplaceChild(oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMetaDataOptionalParameterElement clone = new LiteMetaDataOptionalParameterElement();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		/// <summary>
		/// Reports the same element type as a plain parameter; callers tell the two apart through
		/// IsOptional.
		/// </summary>
		public override LanguageElementType ElementType { get { return LanguageElementType.Parameter; } }

		public override bool IsOptional { get { return true; } }
		/// <summary>
		/// Always null: no default value expression is stored, read or written for this element.
		/// </summary>
		public IExpression DefaultValue { get { return null; } }
	}
}
