/*
 * A field element that adds an optional initializer expression to the base field data.
 * SetExpression is the one place where the expression is stored and parented to the field. The
 * constructor, cloning, child replacement and deserialization all go through it. Visiting, child
 * enumeration and binary serialization handle the expression after the base data. ReadData
 * therefore has to consume it in the same position that WriteData emits it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteInitializedFieldElement : LiteFieldElement {
		#region Fields
        LiteExpression _Expression;
        #endregion
        #region Constructors
        public LiteInitializedFieldElement() {
        }
        public LiteInitializedFieldElement(string name, LiteTypeReferenceExpression type, LiteExpression expression)
            : base(name, type) {
            SetExpression(expression);
        }
        #endregion
        /// <summary>
        /// A null expression is stored as it is and skips SetParent, so passing null clears the
        /// initializer.
        /// </summary>
        protected void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression == null)
                return;
            _Expression.SetParent(this);
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            // Base data is copied even when the source is another element kind; only an
            // initialized-field source contributes an expression.
            if (!(source is LiteInitializedFieldElement))
                return;
            LiteInitializedFieldElement sourceField = (LiteInitializedFieldElement)source;
            // The expression is cloned with the same options and stored through SetExpression, so
            // the copy becomes the parent of its own expression.
            if (sourceField._Expression != null)
                SetExpression(sourceField._Expression.Clone(options) as LiteExpression);
        }
        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);
            if (_Expression != null)
                visitor.Visit(_Expression);
        }

        /// <summary>
        /// Lets the iterator below reach the base enumeration through an ordinary method call.
        /// </summary>
        IEnumerable<IElement> GetBaseAllChildren() {
            return base.GetAllChildren();
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            foreach (IElement element in GetBaseAllChildren())
                yield return element;
            if (_Expression != null)
                yield return _Expression;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteInitializedFieldElement field = new LiteInitializedFieldElement();
            field.CloneDataFrom(this, options);
            return field;
        }
        /// <summary>
        /// Matches by reference, not by equality; a replacement that is not a LiteExpression casts
        /// to null and clears the initializer.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (object.ReferenceEquals(_Expression, oldElement))
                SetExpression(newElement as LiteExpression);
            else
                base.ReplaceChild(oldElement, newElement);
        }

        #region ISerializable members
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Reads the expression after the base data, mirroring WriteData, and re-parents it
            // through SetExpression.
            SetExpression((LiteExpression)LiteElement.Read(reader, FirstFile as SourceFile));
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
        }
        #endregion

        public override IExpression Expression {
            get {
                return _Expression;
            }
        }
        public override LanguageElementType ElementType {
            get {
                return LanguageElementType.Field;
            }
        }
    }
}
