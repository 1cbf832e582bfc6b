/*
 * Represents a leaf expression that carries only a name. It has no children, so visiting, child
 * enumeration and child replacement do nothing. The name comes from the constructor or the Name
 * setter and is copied when cloning. WriteData and ReadData add nothing to the base element data.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteBaseReferenceExpression
	[Serializable]
	internal class LiteBaseReferenceExpression : LiteExpression, IBaseReferenceExpression
	{
		private string _Name;
		public LiteBaseReferenceExpression()
		{
		}
		public LiteBaseReferenceExpression(string name)
		{
			_Name = name;
		}
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			// An empty sequence, since this node never has children.
			yield break;
		}
		/// <summary>
		/// Copies the base element data, then the name.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			// Reads the name through source.Name. For this type that is the overridden property,
			// which returns the source's _Name field.
			if(source is LiteBaseReferenceExpression)
				_Name = source.Name;
		}
		#endregion
		#region IElement Members

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}

		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteBaseReferenceExpression clone = new LiteBaseReferenceExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		#endregion
		#region ILiteElement Members

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}

		#endregion

		#region ILiteElement Members
		/// <summary>
		/// Adds nothing after the base element data, and ReadData mirrors this by reading only the
		/// base.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		#endregion
		#region IBaseReferenceExpression Members
		public override string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}
		#endregion
		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.BaseReferenceExpression; }
		}
		public override int ImageIndex
		{
			get { return 104; }
		}
		#endregion
	}
	#endregion
}
