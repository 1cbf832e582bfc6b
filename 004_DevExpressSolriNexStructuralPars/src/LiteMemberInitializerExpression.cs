/*
 * Models one named member initializer: a name plus an optional value expression that this node
 * owns as its single child. Every path that installs a value (constructor, ReplaceChild, ReadData)
 * goes through SetValue, which points the value's parent at this node, while CloneDataFrom clones
 * the source value and parents the copy itself. Serialization writes the name and then the value,
 * and ReadData reads them back in that order. Visiting and child enumeration both cover only the
 * value, and both skip it when it is null.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteMemberInitializerExpression
	//======================================================
	[Serializable]
	internal class LiteMemberInitializerExpression : LiteExpression, IMemberInitializerExpression
	{
		string _Name;
		LiteExpression _Value;


		public LiteMemberInitializerExpression()
		{
		}

		public LiteMemberInitializerExpression(string name, LiteExpression value)
		{
			_Name = name;
			SetValue(value);
		}

		/// <summary>
		/// A null value is accepted and simply clears the child, with no parent to set.
		/// </summary>
		protected void SetValue(LiteExpression value)
		{
			_Value = value;
			if (_Value == null)
				return;
			_Value.SetParent(this);
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			//
			return resolver.Resolve((IMemberInitializerExpression)this);
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Only the current value can be replaced. If newElement is not a LiteExpression, the
			// as cast makes SetValue clear the value to null.
			if (Object.ReferenceEquals(oldElement, _Value))
				SetValue(newElement as LiteExpression);
		}

		#region ILiteNode Members

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMemberInitializerExpression MemberInitializer = new LiteMemberInitializerExpression();
			MemberInitializer.CloneDataFrom(this, options);
			return MemberInitializer;
		}


		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			_Name = reader.ReadString();
			// The value is read after the name, matching WriteData, and is attached to this node
			// through SetValue.
			SetValue((LiteExpression)Read(reader, FirstSourceFile));
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			writer.Write(_Name);
			Write(writer, _Value);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			//
			base.CloneDataFrom(source, options);
			//			
			if (!(source is LiteMemberInitializerExpression))
				return;
			//
			LiteMemberInitializerExpression sourceMemberInitializer = (LiteMemberInitializerExpression)source;
			if (sourceMemberInitializer.Value != null)
			{
				// The source value is cloned and the copy is re-parented to this node, so the two
				// trees share no child.
				_Value = sourceMemberInitializer.Value.Clone() as LiteExpression;
				_Value.SetParent(this);
			}
			_Name = sourceMemberInitializer._Name;
		}

		protected override void Accept(IElementVisitor visitor)
		{
			if (visitor == null)
				return;
			// Only the value is visited; the name is plain data and is not a node.
			if (Value != null)
				visitor.Visit(Value);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_Value != null)
				yield return _Value;
		}

		#endregion


		#region IMemberInitializerExpression Members


		public override string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}

		public IExpression Value
		{
			get { return _Value; }
		}

		#endregion

		#region IHasLanguageElementType Members

		/// <summary>
		/// Returns LanguageElementType.MemberInitializer
		/// </summary>
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.MemberInitializer; }
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
		#endregion
	}
	#endregion
}
