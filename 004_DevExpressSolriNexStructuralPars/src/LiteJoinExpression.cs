/*
 * Represents a join clause made of an in expression plus two expression lists, one of join
 * expressions and one of equals expressions. The lists start null, and the private list getters
 * create them when AddJoinExpression or AddEqualsExpression first runs. The public getters return
 * a shared empty collection instead of allocating. Visiting and child enumeration go in, equals,
 * join, but serialization writes and reads in, join, equals. The two orders are independent, and
 * only ReadData and WriteData must agree with each other.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteJoinExpression : LiteQueryExpressionBase, IJoinExpression {
        /// <summary>
        /// Set only through SetInExpression, which reparents it.
        /// </summary>
        private LiteInExpression _InExpression;
        private LiteExpressionCollection _JoinExpressions;
        private LiteExpressionCollection _EqualsExpressions;

        /// <summary>
        /// Clones the in expression through its setter and deep-clones each present list,
        /// reparenting the copied list to this clone. A source of another type contributes only
        /// base data.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            LiteJoinExpression view = source as LiteJoinExpression;
            if (view == null) return;
            if (view._InExpression != null)
                SetInExpression(view._InExpression.Clone(options) as LiteInExpression);
            if (view._EqualsExpressions != null) {
                _EqualsExpressions = view._EqualsExpressions.DeepClone(options) as LiteExpressionCollection;
                SetParent(_EqualsExpressions);
            }
            if (view._JoinExpressions != null) {
                _JoinExpressions = view._JoinExpressions.DeepClone(options) as LiteExpressionCollection;
                SetParent(_JoinExpressions);
            }
        }

        protected override void Accept(IElementVisitor visitor) {
            if (_InExpression != null)
                visitor.Visit(_InExpression);
            if (_EqualsExpressions != null)
                LiteModelUtils.VisitNodeList(_EqualsExpressions, visitor);
            if (_JoinExpressions != null)
                LiteModelUtils.VisitNodeList(_JoinExpressions, visitor);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            if (_InExpression != null) yield return _InExpression;
            if (_EqualsExpressions != null) foreach (IElement child in _EqualsExpressions) yield return child;
            if (_JoinExpressions != null) foreach (IElement child in _JoinExpressions) yield return child;
        }

        /// <summary>
        /// A null argument clears the in expression; a non-null value is reparented to this join.
        /// </summary>
        public void SetInExpression(LiteInExpression expression) {
            _InExpression = expression;
            if (_InExpression == null) return;
            _InExpression.SetParent(this);
        }
        /// <summary>
        /// Null is ignored. Otherwise the private getter creates the list on first use, and the
        /// expression is reparented after it is added.
        /// </summary>
        public void AddJoinExpression(LiteExpression expression) {
            if (expression == null) return;
            JoinExpressionsList.Add(expression);
            expression.SetParent(this);
        }
        public void AddEqualsExpression(LiteExpression expression) {
            if (expression == null) return;
            EqualsExpressionsList.Add(expression);
            expression.SetParent(this);
        }

        /// <summary>
        /// Lazily creating accessors used only by the Add methods, kept apart from the public
        /// getters, which do not allocate.
        /// </summary>
        LiteExpressionCollection EqualsExpressionsList { get { if (_EqualsExpressions == null) _EqualsExpressions = new LiteExpressionCollection(); return _EqualsExpressions; } }
        LiteExpressionCollection JoinExpressionsList { get { if (_JoinExpressions == null) _JoinExpressions = new LiteExpressionCollection(); return _JoinExpressions; } }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteJoinExpression view = new LiteJoinExpression();
            view.CloneDataFrom(this, options);
            return view;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) { return null; }

        /// <summary>
        /// Checks the in expression by reference, then the equals list, then the join list, and
        /// replaces only the first match. The in slot accepts only a LiteInExpression; anything
        /// else clears it.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_InExpression == oldElement) {
                SetInExpression(newElement as LiteInExpression);
                return;
            }

            if (LiteElementHelper.Contains((NodeList)_EqualsExpressions, oldElement)) {
                LiteElementHelper.Replace((NodeList)_EqualsExpressions, oldElement, newElement);
                return;
            }

            if (LiteElementHelper.Contains((NodeList)_JoinExpressions, oldElement)) {
                LiteElementHelper.Replace((NodeList)_JoinExpressions, oldElement, newElement);
                return;
            }
        }

        /// <summary>
        /// The stream order is in expression, join list, equals list, which matches WriteData
        /// rather than the visiting order. LiteJoinIntoExpression reads its own data after this.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetInExpression((LiteInExpression)Read(reader, FirstSourceFile));
            ReadElements<LiteExpressionCollection>(ref _JoinExpressions, reader, FirstSourceFile);
            ReadElements<LiteExpressionCollection>(ref _EqualsExpressions, reader, FirstSourceFile);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _InExpression);
            LiteElement.Write(writer, _JoinExpressions);
            LiteElement.Write(writer, _EqualsExpressions);
        }

        public IInExpression InExpression { get { return _InExpression; } }
        /// <summary>
        /// Returns the shared empty collection while no equals expression has been added, so
        /// reading this property never creates a list.
        /// </summary>
        public IExpressionCollection EqualsExpressions { get { if (_EqualsExpressions == null) return EmptyLiteElements.EmptyIExpressionCollection; return _EqualsExpressions; } }
        public IExpressionCollection JoinExpressions { get { if (_JoinExpressions == null) return EmptyLiteElements.EmptyIExpressionCollection; return _JoinExpressions; } }
        public override LanguageElementType ElementType { get { return LanguageElementType.JoinExpression; } }
        public override int ImageIndex { get { return 18; } }
    }
}
