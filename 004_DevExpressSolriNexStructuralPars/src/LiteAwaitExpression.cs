/*
 * Represents an await expression as a tree node that holds one child, the awaited expression, and
 * acts as that child's parent. The child is set through SourceExpression so that its parent link
 * points back here, and cloning, reading and child replacement all go through that setter.
 * Serialization writes the base element data and then the child as a nested element, and reading
 * takes them back in the same order.
 */
using System.IO;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteAwaitExpression : LiteExpression, IAwaitExpression {
		#region Fields
		/// <summary>
		/// The awaited expression. Null is allowed, and visiting, child enumeration and cloning all
		/// skip it when it is null.
		/// </summary>
		LiteExpression _SourceExpression;
		#endregion

		public LiteAwaitExpression() {
		}

		public LiteAwaitExpression(LiteExpression sourceExpression)
			: this() {
			this._SourceExpression = sourceExpression;
		}

		#region Overrides
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAwaitExpression result = new LiteAwaitExpression();
			result.CloneDataFrom(this, options);
			return result;
		}

		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve(this);
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _SourceExpression);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// LiteElement.Read sets FirstSourceFile before ReadData runs, so the child is read
			// against the same parsed file as this node.
			this.SourceExpression = LiteElement.Read(reader, this.FirstSourceFile) as LiteExpression;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Only the current child can be replaced; a call with any other element as oldElement
			// does nothing.
			if(oldElement == _SourceExpression)
				SourceExpression = newElement as LiteExpression;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteAwaitExpression awaitSource = source as LiteAwaitExpression;
			if(awaitSource == null)
				return;
			if(awaitSource._SourceExpression != null)
				this.SourceExpression = awaitSource._SourceExpression.Clone(options) as LiteExpression;
		}
		protected override void Accept(IElementVisitor visitor) {
			if(_SourceExpression != null)
				visitor.Visit(_SourceExpression);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if(_SourceExpression != null)
				yield return _SourceExpression;
		}
		#endregion
		#region Properties
		public LiteExpression SourceExpression { 
			get { return _SourceExpression; } 
			set { 
				_SourceExpression = value;
				if(_SourceExpression == null)
					return;
				_SourceExpression.SetParent(this);
			}
		}
		#endregion
		#region Properties
		public override LanguageElementType ElementType { get { return LanguageElementType.AwaitExpression; } }
		public override int ImageIndex { get { return 0; } }
		IExpression IAwaitExpression.SourceExpression { get { return _SourceExpression; } }
		#endregion
	}
}
