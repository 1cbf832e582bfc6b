/*
 * Defines lightweight statement nodes for a parsed code tree: a using statement with separate
 * initializer and body lists, childless continue and break statements, an else with a body, and an
 * if with a condition expression and a body that else-if reuses. Each node keeps its collections
 * null until the first add, exposes a shared empty collection while unset, and visits, enumerates,
 * clones and serializes only what it holds. Clone creates an instance of the node's own type and
 * fills it through CloneDataFrom, and every ReadData must read fields in the same order its
 * WriteData writes them. Else branches are found as the next sibling of an if, not as its
 * children.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;


namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteUsingStatement : LiteStatement, IUsingStatement
	{
		#region Private Members
		/// <summary>
		/// Initializer elements of the using, kept apart from the body; null until AddInitializer
		/// first runs.
		/// </summary>
		IElementCollection _InitializersList;
		/// <summary>
		/// Body statements; null until AddChild first runs. Only this list backs CodeChildren.
		/// </summary>
		IElementCollection _ChildrenList;
		#endregion

		#region Construction

		public LiteUsingStatement()
		{
		}

		protected override void Accept(IElementVisitor visitor)
		{
			// Initializers are visited before the body, the same order in which GetAllChildren
			// yields them.
			if (_InitializersList != null) LiteModelUtils.VisitNodeList(_InitializersList, visitor);
			if (_ChildrenList != null) LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_InitializersList != null)
			{
				foreach (IElement element in _InitializersList)
					yield return element;
			}
			if (_ChildrenList != null)
			{
				foreach (IElement element in _ChildrenList)
					yield return element;
			}
		}


		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// Base fields are copied before this test, so a source of another type contributes
			// only those.
			if (!(source is LiteUsingStatement)) return;
			LiteUsingStatement original = (LiteUsingStatement)source;
			if (original._InitializersList != null)
			{
				// Each list is deep-copied and handed to SetParent before the next one is handled;
				// a list that is null on the source stays null here.
				_InitializersList = original._InitializersList.DeepClone(options);
				SetParent(_InitializersList);
			}
			if (original._ChildrenList != null)
			{
				_ChildrenList = original._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}
		#endregion

		#region AddChild

		public override void AddChild(LiteElement element)
		{
			if (element == null) return;
			// AddChild always targets the body; initializers only enter through AddInitializer.
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		#endregion
		#region ReplaceChild

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// The initializers are searched first and the else-if stops after the first match, so
			// an element found in both lists is replaced only among the initializers.
			if (LiteElementHelper.Contains(_InitializersList, oldElement))
				LiteElementHelper.Replace(_InitializersList, oldElement, newElement);
			else if (LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);

		}
		#endregion
		#region AddInitializer

		public void AddInitializer(LiteElement initializer)
		{
			if (initializer == null) return;
			LiteElementHelper.AddElement(this, InitializersList, initializer);
		}
		#endregion
		#region RemoveInitializer

		public void RemoveInitializer(LiteElement initializer)
		{
			// Works on the field, not on InitializersList, so removing never creates the
			// collection.
			LiteElementHelper.RemoveElement(_InitializersList, initializer);
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteUsingStatement result = new LiteUsingStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Children are read before initializers, matching WriteData; this is the reverse of
			// the visiting order, and swapping either pair alone would misalign the stream.
			ReadElements(ref _ChildrenList, reader, FirstSourceFile);
			ReadElements(ref _InitializersList, reader, FirstSourceFile);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, _ChildrenList);
			LiteElement.Write(writer, _InitializersList);
		}

		#endregion
		#region ChildrenList
		IElementCollection ChildrenList
		{
			get
			{
				// Created on first use so that only mutation allocates; the read-only properties
				// return the shared empty collection instead.
				if (_ChildrenList == null) _ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}
		#endregion
		#region InitializersList

		IElementCollection InitializersList
		{
			get
			{
				if (_InitializersList == null) _InitializersList = new IElementCollection();
				return _InitializersList;
			}
		}
		#endregion

		#region CodeChildren
		/// <summary>
		/// Initializers are excluded here; callers that need them use Initializers.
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
		#endregion

		#region IUsingStatement Members

		public IElementCollection Initializers
		{
			get
			{
				if (_InitializersList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _InitializersList;
			}
		}
		#endregion

		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.UsingStatement; }
		}

		public override int ImageIndex
		{
			get { return (int)VSCodeElementIndicies.Run; }
		}
		#endregion
	}
	/// <summary>
	/// Continue has no children, so visiting, enumeration and replacement do nothing, and
	/// serialization adds nothing to the base data.
	/// </summary>
	[Serializable]
	internal class LiteContinueStatement : LiteFlowBreakStatement, IContinueStatement
	{
		#region Construction
		public LiteContinueStatement()
		{
		}
		protected override void Accept(IElementVisitor visitor)
		{
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			yield break;
		}
		#endregion
		#region ReplaceChild
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteContinueStatement result = new LiteContinueStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}

		#endregion
		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ContinueStatement; }
		}

		public override int ImageIndex
		{
			get { return ((int)VSCodeElementIndicies.GreenArrow); }
		}
		#endregion
	}
	/// <summary>
	/// Break has the same shape as LiteContinueStatement: no children and no serialized fields of
	/// its own; only ElementType and ImageIndex differ.
	/// </summary>
	[Serializable]
	internal class LiteBreakStatement : LiteFlowBreakStatement, IBreakStatement
	{
		#region Construction
		public LiteBreakStatement()
		{
		}
		protected override void Accept(IElementVisitor visitor)
		{
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			yield break;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}

		#endregion
		#region ReplaceChild
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteBreakStatement result = new LiteBreakStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.BreakStatement; }
		}

		public override int ImageIndex
		{
			get { return ((int)VSCodeElementIndicies.StopSign); }
		}
		#endregion
	}
	[Serializable]
	internal class LiteElseStatement : LiteConditionalStatement, IElseStatement
	{
		#region Private Members
		/// <summary>
		/// Body statements of the else branch; null until AddChild first runs, with CodeChildren
		/// returning the shared empty collection meanwhile.
		/// </summary>
		IElementCollection _ChildrenList;
		#endregion

		#region Construction

		public LiteElseStatement()
		{
		}

		protected override void Accept(IElementVisitor visitor)
		{
			if (_ChildrenList != null) LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_ChildrenList != null)
			{
				foreach (IElement element in _ChildrenList)
					yield return element;
			}
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteElseStatement)) return;
			// Copies the body only when the source is an else; base data is copied for any source.
			LiteElseStatement original = (LiteElseStatement)source;
			if (original._ChildrenList != null)
			{
				_ChildrenList = original._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}
		#endregion

		#region AddChild

		public override void AddChild(LiteElement element)
		{
			if (element == null) return;
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		#endregion
		#region ReplaceChild

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteElseStatement result = new LiteElseStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			// Writes only the body after the base data; ReadData reads it back in the same place.
			LiteElement.Write(writer, _ChildrenList);
		}

		#endregion
		#region ChildrenList
		IElementCollection ChildrenList
		{
			get
			{
				if (_ChildrenList == null) _ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}
		#endregion
		#region CodeChildren
		public override IElementCollection CodeChildren
		{
			get
			{
				if (_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		#endregion
		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ElseStatement; }
		}

		public override int ImageIndex
		{
			get { return (int)VSCodeElementIndicies.SmallArrow; }
		}
		#endregion
	}
	[Serializable]
	internal class LiteIfStatement : LiteConditionalStatement, IIfStatement
	{
		#region Private Members
		/// <summary>
		/// Condition expression, assigned only in SetCondition, which calls SetParent(this) on any
		/// non-null value; may be null.
		/// </summary>
		LiteExpression _Condition;
		IElementCollection _ChildrenList;
		#endregion

		#region Construction

		public LiteIfStatement()
		{
		}
		public LiteIfStatement(LiteExpression condition)
		{
			SetCondition(condition);
		}

		protected override void Accept(IElementVisitor visitor)
		{
			// The condition is visited on its own, before the body list.
			if (_Condition != null) visitor.Visit(_Condition);
			if (_ChildrenList != null) LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_Condition != null)
				yield return _Condition;
			if (_ChildrenList != null)
			{
				foreach (IElement element in _ChildrenList)
					yield return element;
			}
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteIfStatement)) return;
			LiteIfStatement original = (LiteIfStatement)source;
			if (original._Condition != null)
				SetCondition(original._Condition.Clone(options) as LiteExpression);
			if (original._ChildrenList != null)
			{
				_ChildrenList = original._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}
		#endregion

		#region AddChild

		public override void AddChild(LiteElement element)
		{
			if (element == null) return;
			// Body elements go to the list; the condition is set only through SetCondition, never
			// through AddChild.
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		#endregion
		#region ReplaceChild

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// The condition is compared by reference first; only when it is not the old element is
			// the body searched.
			if (_Condition == oldElement)
				SetCondition(newElement as LiteExpression);
			else
				if (LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
		}
		#endregion
		#region SetCondition

		public void SetCondition(LiteExpression condition)
		{
			_Condition = condition;
			// Null is accepted and clears the condition without calling SetParent.
			if (_Condition != null)
				_Condition.SetParent(this);
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteIfStatement result = new LiteIfStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// The condition comes before the body in the stream, as in WriteData; the cast throws
			// InvalidCastException if the stored element is not a LiteExpression, while a null
			// result passes the cast.
			SetCondition((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}
		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, _Condition);
			LiteElement.Write(writer, _ChildrenList);
		}

		#endregion
		#region ChildrenList
		IElementCollection ChildrenList
		{
			get
			{
				if (_ChildrenList == null) _ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}

		#endregion
		#region Condition

		public IExpression Condition
		{
			get
			{
				return _Condition;
			}
		}
		#endregion

		#region ElseStatement

		/// <summary>
		/// The else branch is the next sibling, not a child. A plain else is checked first, then an
		/// else-if; any other sibling, or none, gives null. For if, else if and else written in
		/// sequence, the if returns the else-if, and the else-if, being a LiteIfStatement too,
		/// returns the else.
		/// </summary>
		public IStatement ElseStatement
		{
			get
			{
				IElement nextElement = NextSibling;

				if (nextElement is IElseStatement)
					return (IElseStatement)nextElement;

				if (nextElement is IElseIfStatement)
					return (IElseIfStatement)nextElement;

				return null;
			}
		}
		#endregion
		#region HasElseStatement

		public bool HasElseStatement
		{
			get { return ElseStatement != null; }
		}
		#endregion
		#region CodeChildren
		public override IElementCollection CodeChildren
		{
			get
			{
				if (_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		#endregion

		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.IfStatement; }
		}

		public override int ImageIndex
		{
			get { return ((int)VSCodeElementIndicies.If); }
		}
		#endregion
	}
	/// <summary>
	/// Else-if inherits the condition, body, visiting, replacement and CloneDataFrom from
	/// LiteIfStatement, whose type test accepts it because it derives from LiteIfStatement. Clone
	/// is overridden so that a copy stays an else-if instead of becoming a plain if.
	/// </summary>
	[Serializable]
	internal class LiteElseIfStatement : LiteIfStatement, IElseIfStatement
	{
		#region Construction

		public LiteElseIfStatement()
		{
		}
		public LiteElseIfStatement(LiteExpression condition)
			: base(condition)
		{
		}

		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteElseIfStatement result = new LiteElseIfStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		/// <summary>
		/// Adds no fields, so its stream layout is identical to an if's.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}

		#endregion
		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ElseIfStatement; }
		}

		public override int ImageIndex
		{
			// Shares the if image; ElementType is what tells the two apart.
			get { return ((int)VSCodeElementIndicies.If); }
		}
		#endregion
	}
}
