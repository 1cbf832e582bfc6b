/*
 * Models an indexed property (indexer) in the metadata tree by adding a parameter list to the base
 * property element. The list is created lazily: the mutators (AddParameter, AddParameters,
 * SetParameters) go through ParametersList, which allocates it, while Accept, GetAllChildren and
 * the Parameters getter test the field and treat null as no parameters. Cloning, visiting, child
 * enumeration, child replacement and binary serialization each run the base behaviour first and
 * then handle the parameter list, so WriteData and ReadData must keep the same order.
 */
using System;
using System.Collections.Generic;
using StructureSourceModel;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable()]
	internal class LiteMetaDataIndexerPropertyElement : LiteMetaDataPropertyElement
	{
		private LiteParameterElementCollection _ParametersList;
		/// <summary>
		/// Allocating getter used by the mutators; the reading members use the field directly, so
		/// an indexer with no parameters keeps a null list.
		/// </summary>
		private LiteParameterElementCollection ParametersList
		{
			get
			{
				if (_ParametersList == null)
					_ParametersList = new LiteParameterElementCollection();
				return _ParametersList;
			}
		}
		public LiteMetaDataIndexerPropertyElement() { }
		public LiteMetaDataIndexerPropertyElement(string name, LiteMetaDataTypeReferenceExpression type)
			: base(name, type) { }
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;

			base.CloneDataFrom(source, options);

			// A source of another element type still has its base data copied above; only the
			// parameter list is skipped.
			if ((source is LiteMetaDataIndexerPropertyElement) == false)
				return;

			LiteMetaDataIndexerPropertyElement sourceElement = (LiteMetaDataIndexerPropertyElement)source;
			if (sourceElement._ParametersList != null)
			{
				// The copied collection is parented to this element, so its parameters point at
				// the clone rather than the source.
				_ParametersList = sourceElement._ParametersList.DeepClone(options) as LiteParameterElementCollection;
				SetParent(_ParametersList);
			}
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);

			if (_ParametersList != null)
				LiteModelUtils.VisitNodeList(_ParametersList, visitor);
		}
		/// <summary>
		/// The base call sits in this ordinary method because GetAllChildren below is an iterator,
		/// which keeps the base member access out of the iterator body.
		/// </summary>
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

			if (_ParametersList != null)
				foreach (IElement element in _ParametersList)
					yield return element;
		}
		public void AddParameter(LiteMetaDataParameterElement parameter)
		{
			if (parameter == null)
				return;
			LiteElementHelper.AddElement(this, ParametersList, parameter);
		}
		public void AddParameters(LiteParameterElementCollection parameters)
		{
			if (parameters == null)
				return;

			LiteElementHelper.AddElements(this, ParametersList, parameters);
		}
		/// <summary>
		/// Clearing first makes this a replace, and a null argument leaves the list empty; the
		/// Parameters setter relies on this, since a collection that is not a
		/// LiteParameterElementCollection casts to null.
		/// </summary>
		public void SetParameters(LiteParameterElementCollection parameters)
		{
			ParametersList.Clear();
			AddParameters(parameters);
		}
		public void RemoveParameter(LiteMetaDataParameterElement parameter)
		{
			LiteElementHelper.RemoveElement(_ParametersList, parameter);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMetaDataIndexerPropertyElement clone = new LiteMetaDataIndexerPropertyElement();
			clone.CloneDataFrom(this, options);

			return clone;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// The parameter list is searched before delegating, so an element held there is
			// replaced in the list and the base never sees it.
			if (LiteElementHelper.Contains(_ParametersList, oldElement))
			{
				LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
				return;
			}

			base.ReplaceChild(oldElement, newElement);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			// Written after the base data; ReadData reads in the same order, so the two must
			// change together.
			LiteElement.Write(writer, _ParametersList);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			this.ReadElements<LiteParameterElementCollection>(ref _ParametersList, reader);
		}

		public override bool IsIndexed { get { return true; } }
		public override IParameterElementCollection Parameters
		{
			get
			{
				if (_ParametersList == null)
					return EmptyLiteElements.EmptyIParameterElementCollection;

				return _ParametersList;
			}
			set
			{
				SetParameters(value as LiteParameterElementCollection);
			}
		}
	}
}
