/*
 * Models an array type reference made of an element (base) type, an optional list of bound
 * expressions and a rank kept as an unsigned 16-bit value. Constructors, cloning, replacement and
 * reading all go through SetBaseType and SetBounds, which attach the children to this node as
 * parent. Visiting and child enumeration yield the base type before the bounds. Serialization
 * writes the base type, then the bounds, then the rank, and ReadData reads them back in that same
 * order. Type arguments are refused without error, and the node always reports itself as an array
 * type.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteArrayTypeReferenceExpression
	[Serializable]
	internal class LiteArrayTypeReferenceExpression : LiteTypeReferenceExpression
	{
		private LiteTypeReferenceExpression _BaseType;
		private LiteExpressionCollection _ArrayBoundsList;
		/// <summary>
		/// The rank is stored as given and is not checked against the number of bounds. For
		/// example, (t, 2) produces rank 2 with an empty bounds list.
		/// </summary>
		private ushort _Rank;
		#region Constructors
		public LiteArrayTypeReferenceExpression() : base()
		{
		}

		public LiteArrayTypeReferenceExpression(LiteTypeReferenceExpression baseType, ushort rank) : base()
		{
			_Rank = rank;
			SetBaseType(baseType);
		}

		/// <summary>
		/// Bounds and base type live in separate fields, so the order of these two setters does not
		/// change the result.
		/// </summary>
		public LiteArrayTypeReferenceExpression(LiteTypeReferenceExpression baseType, ushort rank, LiteExpression[] bounds) : base()
		{
			_Rank = rank;			
			SetBounds(bounds);
			SetBaseType(baseType);
		}
		#endregion
		private LiteExpressionCollection ArrayBoundsList
		{
			get
			{
				if(_ArrayBoundsList == null)
					_ArrayBoundsList = new LiteExpressionCollection();
				return _ArrayBoundsList;
			}
		}
		#region IElement Members

		/// <summary>
		/// The base type is checked before the bounds. A replacement that is not a
		/// LiteTypeReferenceExpression becomes null through the cast, and SetBaseType ignores null,
		/// so the old base type is kept.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(_BaseType == oldElement)
			{
				SetBaseType(newElement as LiteTypeReferenceExpression);
				return;
			}
			if(LiteElementHelper.Contains(_ArrayBoundsList, oldElement))
			{
				LiteElementHelper.Replace(_ArrayBoundsList, oldElement, newElement);
				return;
			}
		}

		#endregion
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
			if(_BaseType != null)
				visitor.Visit(_BaseType);
			if(_ArrayBoundsList != null)
				LiteModelUtils.VisitNodeList(_ArrayBoundsList, visitor);			
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if(_BaseType != null)
				yield return _BaseType;
			if(_ArrayBoundsList != null)
				foreach(IExpression expression in _ArrayBoundsList)
					yield return expression;;
		}
		/// <summary>
		/// A null or empty array returns early, leaving the bounds list untouched, or still null if
		/// it was never created. Otherwise every bound is appended and given this node as parent.
		/// </summary>
		protected void SetBounds(LiteExpression[] bounds)
		{
			if(bounds == null || bounds.Length == 0)
				return;			
			this.ArrayBoundsList.AddRange(bounds);
			for(int i = 0; i < bounds.Length; i++)
				bounds[i].SetParent(this);
		}
		/// <summary>
		/// Null is ignored rather than stored, so once a base type is set it can only be swapped,
		/// never cleared, through this method.
		/// </summary>
		protected void SetBaseType(LiteTypeReferenceExpression baseType)
		{
			if(baseType == null)
				return;
			_BaseType = baseType;
			_BaseType.SetParent(this);
		}
		/// <summary>
		/// Copies the rank and clones the base type, then deep-clones the bounds list and reparents
		/// it to this node. A source of another type contributes only its base data.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteArrayTypeReferenceExpression))
				return;
			LiteArrayTypeReferenceExpression expression = (LiteArrayTypeReferenceExpression)source;
			_Rank = expression._Rank;
			if(expression._BaseType != null)
				SetBaseType(expression._BaseType.Clone(options) as LiteTypeReferenceExpression);
			if(expression._ArrayBoundsList != null)
			{
				_ArrayBoundsList = expression._ArrayBoundsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_ArrayBoundsList);
			}
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteArrayTypeReferenceExpression clone = new LiteArrayTypeReferenceExpression();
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
		public override void AddTypeArgument(ITypeReferenceExpression argument)
		{
			// Cannot add type argument to ArrayTypeReference
		}
		#endregion
		#region ILiteElement Members
		/// <summary>
		/// Must stay in step with ReadData: base data, base type, bounds, then the rank written as
		/// two bytes.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _BaseType);
			Write(writer, _ArrayBoundsList);
			writer.Write(_Rank);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Because SetBaseType ignores null, a null read here leaves any existing base type in
			// place.
			SetBaseType((LiteTypeReferenceExpression)Read(reader, FirstSourceFile));
			ReadElements(ref _ArrayBoundsList, reader, FirstSourceFile);
			_Rank = reader.ReadUInt16();
		}
		#endregion
		#region IArrayTypeReferenceExpression Members

		public override ITypeReferenceExpression BaseType
		{
			get { return _BaseType; }
		}
		public override int Rank
		{
			get { return _Rank; }
		}
		public override IExpressionCollection ArrayBounds
		{
			// Returns a shared empty collection while no bounds have been set.
			get { return _ArrayBoundsList == null ? (IExpressionCollection)EmptyLiteElements.EmptyIExpressionCollection : _ArrayBoundsList; }
		}
		#endregion
		#region IArrayTypeReferenceExpression Members

		public override bool IsArrayType
		{
			get { return true; }
		}
		public override TypeReferenceType TypeReferenceType
		{
			get { return TypeReferenceType.ArrayTypeReference; }
		}
		#endregion
	}
	#endregion
}
