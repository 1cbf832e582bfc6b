/*
 * Models an array initializer as an expression node that holds an ordered list of initializer
 * expressions. The list is created only when the first initializer is added. Visiting, child
 * enumeration, child replacement, deep cloning and binary write/read all work on that one list,
 * and each skips its work while the list is still null. Readers get a shared empty collection from
 * Initializers instead of null, so callers need no null check.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteArrayInitializerExpression
	[Serializable]
	internal class LiteArrayInitializerExpression : LiteExpression, IArrayInitializerExpression
	{
		/// <summary>
		/// Stays null until AddInitializer, CloneDataFrom or ReadData fills it, which is why every
		/// member that reads it tests for null first.
		/// </summary>
		private LiteExpressionCollection _InitializersList;
		#region Constructors
		public LiteArrayInitializerExpression()
		{
		}
		#endregion
		/// <summary>
		/// Allocates the backing list on first use. Only AddInitializer goes through here, so
		/// members that only read never create an empty list.
		/// </summary>
		private LiteExpressionCollection InitializersList
		{
			get
			{
				if(_InitializersList == null)
					_InitializersList = new LiteExpressionCollection();
				return _InitializersList;
			}
		}
		#region IElement Members

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(LiteElementHelper.Contains(_InitializersList, oldElement))
			{
				LiteElementHelper.Replace(_InitializersList, oldElement, newElement);
				return;
			}
		}

		#endregion
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
			if(_InitializersList != null)
				LiteModelUtils.VisitNodeList(_InitializersList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if(_InitializersList != null)
				foreach(IExpression expression in _InitializersList)
					yield return expression;
		}
		/// <summary>
		/// Copies the base element data first, then deep-clones the initializer list. A source of
		/// any other type contributes only its base data, and a source without a list leaves this
		/// node's list as it was.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteArrayInitializerExpression))
				return;
			LiteArrayInitializerExpression expression = (LiteArrayInitializerExpression)source;
			if(expression._InitializersList != null)
			{
				// The cloned list is reparented so that its items belong to this node rather than
				// to the source.
				_InitializersList = expression._InitializersList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_InitializersList);
			}
		}
		#endregion
		#region IArrayInitializerExpression Members
		public void AddInitializer(LiteExpression initializer)
		{
			// A null initializer is dropped quietly, so AddInitializer never puts a null entry
			// into the list.
			if(initializer == null)
				return;
			LiteElementHelper.AddElement(this, InitializersList, initializer);
		}
		public void RemoveInitializer(LiteExpression initializer)
		{
			LiteElementHelper.RemoveElement(_InitializersList, initializer);
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteArrayInitializerExpression clone = new LiteArrayInitializerExpression();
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

		#region Implementation of ILiteElement
		/// <summary>
		/// Field order here must match ReadData exactly: the base element data, then the
		/// initializer list.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _InitializersList);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			ReadElements(ref _InitializersList, reader, FirstSourceFile);
		}
		#endregion
		#region IArrayInitializerExpression Members

		public IExpressionCollection Initializers
		{
			// A shared empty collection stands in while no list exists, so this getter never
			// allocates.
			get { return _InitializersList == null ? (IExpressionCollection)EmptyLiteElements.EmptyIExpressionCollection : _InitializersList; }
		}
		#endregion
		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ArrayInitializerExpression; }
		}
		public override int ImageIndex
		{
			get { return 58; }
		}
		#endregion
	}
	#endregion
}
