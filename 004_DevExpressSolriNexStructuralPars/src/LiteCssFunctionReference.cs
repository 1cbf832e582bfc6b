/*
 * Represents a CSS function call whose argument terms live in a lazily created collection, and
 * each term is parented to this node when it is added or swapped in. ParameterCount reads zero
 * without allocating anything, so Accept and ReplaceChild use it to skip work when there are no
 * arguments. The Parameters property creates the collection on first access.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssFunctionReference : LiteCssTerm, ICssFunctionReference
	{
		private LiteCssTermCollection _Parameters = null;
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssFunctionReference castSrc = source as LiteCssFunctionReference;
			if (castSrc == null)
				return;
			// A source with no collection leaves this copy's collection unallocated.
			if (castSrc._Parameters == null)
				return;
			foreach (LiteCssTerm parameter in castSrc._Parameters)
				this.AddParameter(parameter.Clone(options) as LiteCssTerm);
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
			if (ParameterCount == 0)
				return;
			foreach (LiteCssTerm parameter in _Parameters)
				visitor.Visit(parameter);
		}
		public LiteCssTermCollection Parameters
		{
			get
			{
				if (_Parameters == null)
					_Parameters = new LiteCssTermCollection();
				return _Parameters;
			}
		}
		ICssTermCollection ICssFunctionReference.Parameters { get { return _Parameters; } }
		public int ParameterCount
		{
			get
			{
				if (_Parameters == null)
					return 0;
				return _Parameters.Count;
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (ParameterCount == 0)
			{
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			// A replacement that is not a term, or an oldElement not found among the parameters,
			// leaves the list unchanged and is not passed on to the base class.
			LiteCssTerm castNewElement = newElement as LiteCssTerm;
			if (castNewElement == null)
				return;
			int index = _Parameters.IndexOf(oldElement);
			if (index < 0)
				return;
			castNewElement.SetParent(this);
			_Parameters[index] = castNewElement;
		}
		public void AddParameter(LiteCssTerm parameter)
		{
			if (parameter == null)
				return;
			parameter.SetParent(this);
			Parameters.Add(parameter);
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssFunctionReference newElement = new LiteCssFunctionReference();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssFunctionReference; } }
	}
}
