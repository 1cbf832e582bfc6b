/*
 * Represents a group-by query clause as three child lists: the grouped elements, the by elements
 * and the into elements. Each list stays null until its public getter or Add method first touches
 * it. Cloning, visiting, child enumeration and serialization all test for null before using a
 * list, so an untouched list is simply skipped. Visiting and child enumeration both walk the lists
 * in group, by, into order. ReadData must consume the lists in the same order that WriteData emits
 * them.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteGroupByExpression : LiteQueryExpressionBase, IGroupByExpression {
        /// <summary>
        /// Null until GroupList or AddGroupElement first touches it; every other member checks for
        /// null before using it.
        /// </summary>
        private IElementCollection _GroupList;
        private IElementCollection _ByList;
        private IElementCollection _IntoElements;

        public LiteGroupByExpression() : base() { }

        /// <summary>
        /// Deep-copies each non-null list of the source and reparents the copied list to this
        /// clone, so the copied children belong to the new node and not the source. A source of
        /// another type contributes only the base data.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            LiteGroupByExpression view = source as LiteGroupByExpression;
            if (view == null) return;
            if (view._GroupList != null) {
                _GroupList = (IElementCollection)view._GroupList.DeepClone(options);
                if (_GroupList != null) SetParent((NodeList)_GroupList);
            }
            if (view._ByList != null) {
                _ByList = (IElementCollection)view._ByList.DeepClone(options);
                if (_ByList != null) SetParent((NodeList)_ByList);
            }
            if (view._IntoElements != null) {
                _IntoElements = (IElementCollection)view._IntoElements.DeepClone(options);
                if (_IntoElements != null) SetParent((NodeList)_IntoElements);
            }
        }

        /// <summary>
        /// Visits every element of each non-null list: the group list first, then the by list, then
        /// the into list.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_GroupList != null)
                LiteModelUtils.VisitNodeList(_GroupList, visitor);
            if (_ByList != null)
                LiteModelUtils.VisitNodeList(_ByList, visitor);
            if (_IntoElements != null)
                LiteModelUtils.VisitNodeList(_IntoElements, visitor);
        }

        /// <summary>
        /// Lazily yields children in the same group, by, into order as Accept; with all three lists
        /// null the sequence is empty.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_GroupList != null)
                foreach(IElement child in (NodeList)_GroupList)
                    yield return child;
            if(_ByList != null)
                foreach(IElement child in (NodeList)_ByList)
                    yield return child;
            if(_IntoElements != null)
                foreach(IElement child in (NodeList)_IntoElements)
                    yield return child;
        }

        /// <summary>
        /// Goes through the GroupList getter, so the first added element creates the list; null
        /// elements are ignored.
        /// </summary>
        public void AddGroupElement(LiteElement element) {
            if (element == null) return;
            LiteElementHelper.AddElement(this, GroupList, element);
        }
        public void AddByElement(LiteElement element) {
            if (element == null) return;
            LiteElementHelper.AddElement(this, ByList, element);
        }
        public void AddIntoElement(LiteElement element) {
            if (element == null) return;
            LiteElementHelper.AddElement(this, IntoElements, element);
        }

        /// <summary>
        /// Creates an empty instance and fills it through CloneDataFrom, so the copy gets
        /// deep-cloned lists of its own.
        /// </summary>
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteGroupByExpression clone = new LiteGroupByExpression();
            clone.CloneDataFrom(this, options);
            return clone;
        }
        /// <summary>
        /// Group-by clauses resolve to nothing here; the result is null for every resolver.
        /// </summary>
        public override IElement Resolve(ISourceTreeResolver resolver) { return null; }

        /// <summary>
        /// Replaces oldElement in the first list that contains it, checking group, then by, then
        /// into. An element found in none of the lists leaves the node unchanged, and nothing is
        /// reported.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains((NodeList)_GroupList, oldElement)) {
                LiteElementHelper.Replace((NodeList)_GroupList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains((NodeList)_ByList, oldElement)) {
                LiteElementHelper.Replace((NodeList)_ByList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains((NodeList)_IntoElements, oldElement)) {
                LiteElementHelper.Replace((NodeList)_IntoElements, oldElement, newElement);
                return;
            }
        }

        /// <summary>
        /// Reads the three lists in exactly the order WriteData writes them; reordering one method
        /// without the other would load the serialized lists into the wrong fields.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements<IElementCollection>(ref _GroupList, reader, FirstSourceFile);
            ReadElements<IElementCollection>(ref _ByList, reader, FirstSourceFile);
            ReadElements<IElementCollection>(ref _IntoElements, reader, FirstSourceFile);
        }      
        
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, (ISerializableCollection)_GroupList);
            LiteElement.Write(writer, (ISerializableCollection)_ByList);
            LiteElement.Write(writer, (ISerializableCollection)_IntoElements);
        }

        /// <summary>
        /// Unlike the join expression's getters, these create and store an empty collection on
        /// first read. Merely reading a list therefore makes it non-null for later cloning,
        /// visiting and writing.
        /// </summary>
        public IElementCollection GroupList { get { if (_GroupList == null) _GroupList = new LiteElementCollection(); return _GroupList; } }
        public IElementCollection ByList { get { if (_ByList == null) _ByList = new LiteElementCollection(); return _ByList; } }
        public IElementCollection IntoElements { 
            get { 
                if (_IntoElements == null) 
                    _IntoElements = new LiteElementCollection();
                return _IntoElements; 
            } 
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.GroupByExpression; } }
        public override int ImageIndex { get { return 18; } }
    }
}
