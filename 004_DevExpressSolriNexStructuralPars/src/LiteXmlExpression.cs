/*
 * Models an XML expression as a node that owns an ordered list of arbitrary child elements. The
 * list is created lazily by the first AddChild, is deep-cloned and re-parented on CloneDataFrom,
 * and is serialized after the base data. While no child exists, CodeChildren returns a shared
 * empty collection and Accept and GetAllChildren do nothing. Resolution is handed to the
 * resolver's IXmlExpression overload.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteXmlExpression
	//======================================================
	[Serializable]
	internal class LiteXmlExpression : LiteExpression, IXmlExpression
	{
		/// <summary>
		/// Null until the first AddChild, CloneDataFrom or ReadData fills it.
		/// </summary>
		private IElementCollection _ChildrenList;
		
		
		public LiteXmlExpression()
		{
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			//
			base.CloneDataFrom(source, options);
			//			
			if (!(source is LiteXmlExpression))
				return;
			//
			LiteXmlExpression sourceXmlExpression = (LiteXmlExpression)source;
			if (sourceXmlExpression._ChildrenList != null)
			{
				// A deep clone with the caller's options, then re-parented, so the copy's children
				// belong to the copy only.
				_ChildrenList = sourceXmlExpression._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}

		protected override void Accept(IElementVisitor visitor)
		{
			if (_ChildrenList == null)
				return;
			//
			LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_ChildrenList != null)
				foreach (IElement item in _ChildrenList)
					yield return item;

		}

		#region IXmlExpression Members
		public override void AddChild(LiteElement element)
		{
			if (element == null)
				return;
			// Going through the lazy ChildrenList property creates the list on the first add.
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// An oldElement not found among the children is ignored.
			if (LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
		}
		#endregion

		//======================================================
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			//
			return resolver.Resolve((IXmlExpression)this);
		}

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteXmlExpression xmlExpression = new LiteXmlExpression();
			xmlExpression.CloneDataFrom(this, options);
			return xmlExpression;
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Read right after the base data to match WriteData. Passing the field by ref lets
			// ReadElements assign the list.
			this.ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _ChildrenList);
		}


		private IElementCollection ChildrenList
		{
			get
			{
				if (_ChildrenList == null)
					_ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}

		/// <summary>
		/// The public view never allocates a list, unlike the private ChildrenList, which does.
		/// </summary>
		public override IElementCollection CodeChildren
		{
			get
			{
				if (_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		#region IHasLanguageElementType Members

		/// <summary>
		/// Returns LanguageElementType.XmlExpression
		/// </summary>
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.XmlExpression; }
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
		#endregion
	}
	#endregion
}
