/*
 * Models a fixed statement node with two collections: variable declaration initializers and body
 * elements. Visiting and child enumeration take the initializers before the body, while
 * serialization writes the body first and the initializers second; ReadData reads them back in
 * that same order, so the two serialization methods must be changed together. Each collection is
 * created lazily when an element is added and is exposed read-only through a shared empty
 * collection while unset. Cloning starts from an empty instance and deep-copies each collection,
 * reparenting the copies to the new node.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteFixedStatement : LiteStatement, IFixedStatement
    {
        /// <summary>
        /// Declarations introduced by the statement; null until AddInitializer, CloneDataFrom or
        /// ReadData fills it, so readers use the Initializers property or check for null.
        /// </summary>
        private LiteVariableDeclarationStatementCollection _InitializersList;
        /// <summary>
        /// Body elements; null until AddChild, CloneDataFrom or ReadData fills it.
        /// </summary>
        private IElementCollection _ChildrenList;

        #region Construction
        public LiteFixedStatement()
        {
        }
        #endregion
        #region Methods
        /// <summary>
        /// Initializers are visited before the body, matching the order GetAllChildren yields them,
        /// and a null collection is skipped.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
            if (_InitializersList != null)
                LiteModelUtils.VisitNodeList(_InitializersList, visitor);

            if (_ChildrenList != null)
            LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_InitializersList != null)
            foreach(IElement element in _InitializersList)
            {
                yield return element;
            }            

            if (_ChildrenList != null)
            {
                foreach (IElement element in _ChildrenList)
                {
                    yield return element;
                }
            }            
        }

        /// <summary>
        /// A null source copies nothing, not even base data, and a source of another type copies
        /// only base data. Each source collection is deep-copied and reparented to this node, so
        /// the clone's elements are separate from the source's; a collection left null in the
        /// source stays null here.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            if (!(source is LiteFixedStatement))
                return;

            LiteFixedStatement other = (LiteFixedStatement)source;
            if (other._InitializersList != null)
            {
                _InitializersList = other._InitializersList.DeepClone(options) as LiteVariableDeclarationStatementCollection;
                SetParent(_InitializersList);
            }
            if (other._ChildrenList != null)
            {
                _ChildrenList = other._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }

        public override void AddChild(LiteElement element)
        {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }

        /// <summary>
        /// Initializers are searched before the body, and only the first collection containing
        /// oldElement gets the replacement. If neither contains it, the statement is left
        /// unchanged.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if (LiteElementHelper.Contains(_InitializersList, oldElement))
            {
                LiteElementHelper.Replace(_InitializersList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
            {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
        }

        /// <summary>
        /// Null is ignored; otherwise InitializersList creates the collection on first use before
        /// the declaration is added and attached to this node.
        /// </summary>
        public void AddInitializer(LiteVariableDeclarationStatement initializer)
        {
            if (initializer == null)
                return;
            LiteElementHelper.AddElement(this, InitializersList, initializer);
        }

        /// <summary>
        /// Passes the field itself, possibly null, rather than the lazily creating property, so
        /// removal never creates the collection.
        /// </summary>
        public void RemoveInitializer(LiteVariableDeclarationStatement initializer)
        {
            LiteElementHelper.RemoveElement(_InitializersList, initializer);
        }
        #endregion
        #region Cloning
        /// <summary>
        /// Clones the element and all its properties/nodes.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteFixedStatement element = new LiteFixedStatement();
            element.CloneDataFrom(this, options);
            return element;
        }
        #endregion
        #region Properties
        IElementCollection ChildrenList
        {
            get
            {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        LiteVariableDeclarationStatementCollection InitializersList
        {
            get
            {
                if (_InitializersList == null)
                    _InitializersList = new LiteVariableDeclarationStatementCollection();
                return _InitializersList;
            }
        }
        #endregion
        #region serialization
        /// <summary>
        /// Body elements come first and initializers second, exactly as WriteData writes them;
        /// swapping either side alone would load each stream into the wrong collection.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
            ReadElements(ref _InitializersList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _ChildrenList);
            LiteElement.Write(writer, _InitializersList);
        }
        #endregion
        #region Properties
        /// <summary>
        /// Returns a shared empty collection when no body exists, so reading does not allocate and
        /// leaves _ChildrenList null.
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
        /// <summary>
        /// Same fallback as CodeChildren: a shared empty collection while no initializer has been
        /// added.
        /// </summary>
        public IVariableDeclarationStatementCollection Initializers
        {
            get
            {
                if (_InitializersList == null)
                    return EmptyLiteElements.EmptyIVariableDeclarationStatementCollection;
                return _InitializersList;
            }
        }
        #endregion
        #region Overridden Methods & Properties
        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.FixedStatement;
            }
        }

        public override int ImageIndex
        {
	        get
	        {
		        return 65;
	        }
        }
        #endregion
    }
}
