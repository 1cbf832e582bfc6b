/*
 * Object initializer expression node that owns an optional list of initializer expressions as its
 * children. AddInitializer creates the list lazily, while Initializers returns a shared empty
 * collection when there are none. Cloning deep-copies the list, serialization writes it after the
 * base data, and Resolve gives no result for this node.
 */
using System;
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteObjectInitializerExpression : LiteExpression, IObjectInitializerExpression
	{
		#region Private fields...
		/// <summary>
		/// Null until an initializer is added or read back.
		/// </summary>
		private LiteExpressionCollection _InitializersList;
		#endregion

		public LiteObjectInitializerExpression() { }
		/// <summary>
		/// Initializers are copied only from another object initializer and are deep-cloned, so the
		/// copy owns separate nodes.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteObjectInitializerExpression))
				return;
			LiteObjectInitializerExpression liteSource = (LiteObjectInitializerExpression)source;
			if (liteSource._InitializersList != null)
			{
				_InitializersList = liteSource._InitializersList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_InitializersList);
			}
		}
		/// <summary>
		/// Visits only the initializers, with no base visit.
		/// </summary>
		protected override void Accept(IElementVisitor visitor)
		{
			if (_InitializersList != null)
				LiteModelUtils.VisitNodeList(_InitializersList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_InitializersList != null)
			{
				foreach (IElement child in _InitializersList)
					yield return child;
			}
		}

		/// <summary>
		/// Only initializers can be replaced, and an oldElement not found in the list leaves the
		/// node unchanged.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (LiteElementHelper.Contains(_InitializersList, oldElement))
				LiteElementHelper.Replace(_InitializersList, oldElement, newElement);
		}

		/// <summary>
		/// Returns null for every resolver, including a null one.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteObjectInitializerExpression result = new LiteObjectInitializerExpression();
			result.CloneDataFrom(this, options);
			return result;
		}

		/// <summary>
		/// Null initializers are dropped, and the first real initializer creates the list.
		/// </summary>
		public void AddInitializer(LiteExpression initializer)
		{
			if (initializer == null)
				return;
			LiteElementHelper.AddElement(this, InitializersList, initializer);
		}

		/// <summary>
		/// Mirrors WriteData, which writes only the initializer list after the base data.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			ReadElements(ref _InitializersList, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, (ISerializableCollection)_InitializersList);
		}
		LiteExpressionCollection InitializersList
		{
			get
			{
				if (_InitializersList == null)
					_InitializersList = new LiteExpressionCollection();
				return _InitializersList;
			}
		}

		#region IObjectInitializerExpression Members
		public IExpressionCollection Initializers
		{
			get
			{
				if (_InitializersList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _InitializersList;
			}
		}
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.ObjectInitializerExpression; } }
		public override int ImageIndex { get { return 18; } }
	}
}
