/*
 * Represents a type cast with a type reference and a target expression, each attached to this node
 * as parent through its setter. Visiting and child enumeration yield the type reference first,
 * then the target. Serialization uses the opposite order, target then type reference, and ReadData
 * reads in that same order, so the two methods must change together. LiteCastTargetExpression
 * inherits all of this behaviour.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteTypeCastExpression
	[Serializable]
	internal class LiteTypeCastExpression : LiteExpression, ITypeCastExpression
	{
		private LiteTypeReferenceExpression _TypeReference;
		private LiteExpression _Target;
		#region Constructors
		public LiteTypeCastExpression()
		{
		}
		public LiteTypeCastExpression(LiteTypeReferenceExpression typeReference, LiteExpression target)
		{
			SetTypeReference(typeReference);
			SetTarget(target);
		}
		#endregion
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
			if(_TypeReference != null)
				visitor.Visit(_TypeReference);
			if(_Target != null)
				visitor.Visit(_Target);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if(_TypeReference != null)
				yield return _TypeReference;
			if(_Target != null)
				yield return _Target;
		}
		/// <summary>
		/// Null is stored, clearing the type reference. Only a non-null reference has its parent
		/// set.
		/// </summary>
		protected void SetTypeReference(LiteTypeReferenceExpression typeReference)
		{
			_TypeReference = typeReference;
			if(_TypeReference == null)
				return;
			_TypeReference.SetParent(this);
		}
		/// <summary>
		/// Null is stored, clearing the target. Only a non-null target has its parent set.
		/// </summary>
		protected void SetTarget(LiteExpression target)
		{
			_Target = target;
			if(_Target == null)
				return;
			_Target.SetParent(this);
		}
		/// <summary>
		/// Clones both children and parents the copies to this node. A child that is null in the
		/// source leaves this node's current value for that slot unchanged.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteTypeCastExpression))
				return;
			LiteTypeCastExpression expression = (LiteTypeCastExpression)source;
			if(expression._TypeReference != null)
				SetTypeReference(expression._TypeReference.Clone(options) as LiteTypeReferenceExpression);
			if(expression._Target != null)
				SetTarget(expression._Target.Clone(options) as LiteExpression);
		}
		#endregion
		#region IElement Members

		/// <summary>
		/// The type reference is checked first. A replacement of the wrong type becomes null
		/// through the cast and clears that slot.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(_TypeReference == oldElement)
			{
				SetTypeReference(newElement as LiteTypeReferenceExpression);
				return;
			}
			if(_Target == oldElement)
			{
				SetTarget(newElement as LiteExpression);
				return;
			}
		}

		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteTypeCastExpression clone = new LiteTypeCastExpression();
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
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			// The target is written before the type reference, the reverse of the visit order.
			// ReadData depends on this exact order.
			Write(writer, _Target);
			Write(writer, _TypeReference);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Reads in the order WriteData wrote: target first, then type reference.
			SetTarget((LiteExpression)Read(reader, FirstSourceFile));
			SetTypeReference((LiteTypeReferenceExpression)Read(reader, FirstSourceFile));
		}
		#endregion

		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.TypeCastExpression; }
		}
		public override int ImageIndex
		{
			get { return 89; }
		}
		#endregion
		#region ITypeCastExpression Members

		public ITypeReferenceExpression TypeReference
		{
			get { return _TypeReference; }
		}
		public IExpression Target
		{
			get { return _Target; }
		}
		#endregion
	}
	#endregion
}
