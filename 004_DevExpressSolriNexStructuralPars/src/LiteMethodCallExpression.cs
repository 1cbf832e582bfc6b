/*
 * Method call expression node made of an optional source expression and an optional argument list,
 * both owned as children. Enumeration, visiting, replacement, cloning and serialization each
 * handle the source first and the arguments second. The argument collection is created lazily when
 * the first argument is added, while read-only accessors return a shared empty collection instead
 * of allocating one. Name and generic information are derived from the source.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteMethodCallExpression : LiteExpression, IMethodCallExpression, IWithArguments
	{

		#region Private fields...
		/// <summary>
		/// Null until set; once set through SetSource, its parent is this node.
		/// </summary>
		private LiteExpression _Source;
		/// <summary>
		/// Null until an argument is added or read; use ArgumentsList to create it and Arguments to
		/// read it.
		/// </summary>
		private LiteExpressionCollection _ArgumentsList;
		#endregion

		public LiteMethodCallExpression() { }
		public LiteMethodCallExpression(LiteExpression source)
		{
			SetSource(source);
		}

		#region Protected methods...
		protected override void Accept(IElementVisitor visitor)
		{
			if (_Source != null)
				visitor.Visit(_Source);
			if (_ArgumentsList != null)
				LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_Source != null)
				yield return _Source;
			if (_ArgumentsList != null)
			{
				foreach (IElement child in _ArgumentsList)
					yield return child;
			}
		}
		/// <summary>
		/// Null is accepted and clears the source without reparenting anything.
		/// </summary>
		protected void SetSource(LiteExpression source)
		{
			_Source = source;
			if (_Source == null)
				return;
			_Source.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMethodCallExpression))
				return;
			LiteMethodCallExpression liteSource = (LiteMethodCallExpression)source;
			// The source and the argument list are deep-cloned, so the copy shares no child nodes
			// with the original.
			if (liteSource._Source != null)
				SetSource(liteSource._Source.Clone(options) as LiteExpression);
			if (liteSource._ArgumentsList != null)
			{
				_ArgumentsList = liteSource._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_ArgumentsList);
			}
		}
		#endregion

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			return resolver.Resolve(this);
		}

		/// <summary>
		/// When oldElement is the source and newElement is not an expression, the cast yields null
		/// and the source is cleared; otherwise the argument list is searched.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (_Source == oldElement)
			{
				SetSource(newElement as LiteExpression);
				return;
			}
			if (LiteElementHelper.Contains(_ArgumentsList, oldElement))
				LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
		}

		/// <summary>
		/// Null arguments are dropped, and the first real argument creates the argument list
		/// through ArgumentsList.
		/// </summary>
		public void AddArgument(LiteExpression argument)
		{
			if (argument == null)
				return;
			LiteElementHelper.AddElement(this, ArgumentsList, argument);
		}
		public void RemoveArgument(LiteExpression argument)
		{
			LiteElementHelper.RemoveElement(_ArgumentsList, argument);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMethodCallExpression result = new LiteMethodCallExpression();
			result.CloneDataFrom(this, options);
			return result;
		}

		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, (LiteElement)_Source);
			LiteElement.Write(writer, (ISerializableCollection)_ArgumentsList);
		}
		/// <summary>
		/// Reads the source and then the arguments, the same order in which WriteData writes them.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			SetSource((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
		}

		LiteExpressionCollection ArgumentsList
		{
			get
			{
				if (_ArgumentsList == null)
					_ArgumentsList = new LiteExpressionCollection();
				return _ArgumentsList;
			}
		}

		#region IMethodCallExpression Members
		public override LanguageElementType ElementType { get { return LanguageElementType.MethodCallExpression; } }
		public override int ImageIndex { get { return 93; } }
		public IExpression Source
		{
			get { return _Source; }
		}
		/// <summary>
		/// Taken from the source, or empty when there is no source; assigned values are discarded.
		/// </summary>
		public override string Name
		{
			get
			{
				if (Source != null)
					return Source.Name;
				return String.Empty;
			}
			set { }
		}
		/// <summary>
		/// True only when the source is a LiteGenericExpression with at least one type argument.
		/// </summary>
		public bool IsGeneric
		{
			get
			{
				return TypeArguments != null && TypeArguments.Count > 0;
			}
		}
		public ITypeReferenceExpressionCollection TypeArguments
		{
			get
			{
				if (Source != null && Source is LiteGenericExpression)
					return ((LiteGenericExpression)Source).TypeArguments;
				return EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
			}
		}
		/// <summary>
		/// Always 0, regardless of TypeArguments.
		/// </summary>
		public int TypeArity
		{
			get { return 0; }
		}
		public IExpressionCollection Arguments
		{
			get
			{
				if (_ArgumentsList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _ArgumentsList;
			}
		}

		IExpressionCollection IWithArguments.Args
		{
			get
			{
				return Arguments;
			}
		}
		#endregion
	}
}
