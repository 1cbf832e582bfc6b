/*
 * Models a reference to an anonymous type element by keeping that element's name and the element
 * object itself. Resolve hands back the stored element directly and does not query the resolver,
 * and the node has no children, so Accept and ReplaceChild do nothing. CloneDataFrom copies the
 * name and the same element reference from the source. Binary serialization writes only the name
 * after the base data, so ReadData restores the name but leaves the element reference as it was,
 * which is null on a freshly built instance.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteAnonymousTypeReferenceExpression
	//======================================================
	[Serializable]
	internal class LiteAnonymousTypeReferenceExpression : LiteTypeReferenceExpression, IAnonymousTypeReferenceExpression
	{
		/// <summary>
		/// Kept separately from the element so the name survives a ReadData round trip, where the
		/// element itself is not stored.
		/// </summary>
		private string _Name;
		private IAnonymousTypeElement _AnonymousType;

		public LiteAnonymousTypeReferenceExpression()
		{
		}

		public LiteAnonymousTypeReferenceExpression(IAnonymousTypeElement anonymousType) : base()
		{
			// The anonymousType argument must not be null, because its Name is read at once.
			_Name = anonymousType.Name;
			_AnonymousType = anonymousType;
		}

		protected override void Accept(IElementVisitor visitor)
		{
			// no children
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			//
			base.CloneDataFrom(source, options);
			//
			if (!(source is LiteAnonymousTypeReferenceExpression))
				return;
			//
			LiteAnonymousTypeReferenceExpression sourceAnonymousType = (LiteAnonymousTypeReferenceExpression)source;
			_Name = sourceAnonymousType._Name;
			// The element reference is shared with the source, not deep-cloned.
			_AnonymousType = sourceAnonymousType._AnonymousType;
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// no children
		}

		#region IAnonymousTypeReferenceExpression Members
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			// The resolver is only checked for null; with any non-null resolver the stored element
			// is returned, which can be null after ReadData.
			if (resolver == null)
				return null;
			//
			return _AnonymousType;
		}
		#endregion
		
		#region ILiteNode Members

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteAnonymousTypeReferenceExpression AnonymousTypeReference = new LiteAnonymousTypeReferenceExpression();
			AnonymousTypeReference.CloneDataFrom(this, options);
			return AnonymousTypeReference;
		}
		#endregion

		//======================================================
		public override void AddTypeArgument(ITypeReferenceExpression argument)
		{
			// does not make sense
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Must read in the same order WriteData writes: the base data first, then the name
			// string.
			_Name = reader.ReadString();			
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			writer.Write(_Name);
		}

		#region IAnonymousTypeReferenceExpression Members
		public override string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}

		/// <summary>
		/// The setter is the only way to attach an element after deserialization.
		/// </summary>
		public IAnonymousTypeElement AnonymousType
		{
			get { return _AnonymousType; }
			set { _AnonymousType = value; }
		}
		#endregion
	}
	#endregion
}
