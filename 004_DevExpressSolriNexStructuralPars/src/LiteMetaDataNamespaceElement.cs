/*
 * A namespace node of the lite metadata element model that keeps its children in four lazily
 * created lists: one combined list of all children and separate lists for types, nested namespaces
 * and globals. AddChild sorts an incoming element by its interface into the matching add method,
 * which puts it both in its category list and in the combined list, and the remove methods take it
 * out of both. Visiting, enumeration, serialization and CodeChildren use only the combined list,
 * while Types, Namespaces and Globals expose the category lists and fall back to shared empty
 * collections when a list was never created. Cloning deep-copies the lists and re-parents each
 * copy to the new node.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteMetaDataNamespaceElement : LiteMetaDataElement, INamespaceElement
    {
        private string _Name;
        /// <summary>
        /// Combined list holding every child added through the add methods, whatever its category;
        /// it is what Accept, GetAllChildren, WriteData and CodeChildren read. It stays null until
        /// the first child is added.
        /// </summary>
        private IElementCollection _ChildrenList;
        /// <summary>
        /// Category list; an element added through AddType sits both here and in the combined list.
        /// </summary>
        private LiteTypeElementCollection _TypesList;
        private LiteNamespaceElementCollection _NamespacesList;
        private IElementCollection _GlobalsList;


        #region Constructors

        /// <summary>
        /// Used by Clone, which then fills the name and lists through CloneDataFrom.
        /// </summary>
        public LiteMetaDataNamespaceElement()
        {
        }
        public LiteMetaDataNamespaceElement(string name)
        {
            _Name = name;
        }

        #endregion

        #region Protected Methods which can be overridden

        /// <summary>
        /// Only the combined list is visited, because every typed, namespace and global child
        /// already sits in it; nothing is visited when no child was ever added.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }

        /// <summary>
        /// Yields nothing when no child list exists, without creating one.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_ChildrenList != null)
                foreach (IElement Child in _ChildrenList)
                    yield return Child;
        }

        /// <summary>
        /// A null source copies nothing; otherwise base data is copied first and then each list the
        /// source holds is deep-cloned with the same options and re-parented to this node.
        /// Namespace, global and combined lists that are null in the source stay null here.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;

            base.CloneDataFrom(source, options);
            // A source of another type contributes only the base data copied above.
            if (!(source is LiteMetaDataNamespaceElement)) return;

            LiteMetaDataNamespaceElement Namespace = (LiteMetaDataNamespaceElement)source;
            _Name = Namespace._Name;
            if (Namespace.TypesList != null)
            {
                _TypesList = Namespace.TypesList.DeepClone(options) as LiteTypeElementCollection;
                SetParent(_TypesList);
            }

            if (Namespace._NamespacesList != null)
            {
                _NamespacesList = Namespace._NamespacesList.DeepClone(options) as LiteNamespaceElementCollection;
                SetParent(_NamespacesList);
            }
            if (Namespace._GlobalsList != null)
            {
                _GlobalsList = Namespace._GlobalsList.DeepClone(options);
                SetParent(_GlobalsList);
            }

            if (Namespace._ChildrenList != null)
            {
                _ChildrenList = Namespace._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }

        #endregion

        #region Public Methods which can be overriden

        /// <summary>
        /// Reads a 32-bit child count, then one extra byte only when the count is non-zero, then
        /// that many elements; for example a count of 3 reads one byte and three elements. Each
        /// element goes through AddChild, so the category lists are rebuilt from its type, and an
        /// element that is neither namespace, type nor member is read but not kept.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
			int ChildrenCount = reader.ReadInt32();
			if(ChildrenCount != 0)
				reader.ReadByte();
			for(int i=0; i < ChildrenCount; i++)
			{
				LiteElement Child = LiteMetaDataElement.Read(reader);
				AddChild(Child);
			}
        }

        public override void WriteData(BinaryWriter writer)
        {
			// Only the combined list is written; the category lists are not stored and come back
			// when ReadData routes each child through AddChild.
			LiteElement.Write(writer, _ChildrenList);
		}

        /// <summary>
        /// The combined list is replaced first, then at most one category list, checked in the
        /// order types, namespaces, globals, so an element is updated in both places it was added
        /// to.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);

            if (LiteElementHelper.Contains(_TypesList, oldElement))
            {
                LiteElementHelper.Replace(_TypesList, oldElement, newElement);
            }
            else if (LiteElementHelper.Contains(_NamespacesList, oldElement))
            {
                LiteElementHelper.Replace(_NamespacesList, oldElement, newElement);
            }
            else if (LiteElementHelper.Contains(_GlobalsList, oldElement))
            {
                LiteElementHelper.Replace(_GlobalsList, oldElement, newElement);
            }
        }

        /// <summary>
        /// Null, or a type that is not a LiteElement, is ignored. The lazily creating properties
        /// make sure both lists exist, and the element is added to its category list before the
        /// combined list, with this node passed to each call.
        /// </summary>
        public void AddType(ITypeElement type)
        {
            if (type == null) return;
            LiteElement TypeElement = type as LiteElement;
            if (TypeElement != null)
            {
                LiteElementHelper.AddElement(this, TypesList, TypeElement);
                LiteElementHelper.AddElement(this, ChildrenList, TypeElement);
            }
        }

        /// <summary>
        /// Works on the fields rather than the properties, so removing never creates an empty list.
        /// </summary>
        public void RemoveType(ITypeElement type)
        {
            LiteElement TypeElement = type as LiteElement;
            if (TypeElement != null)
            {
                LiteElementHelper.RemoveElement(_TypesList, TypeElement);
                LiteElementHelper.RemoveElement(_ChildrenList, TypeElement);
            }
        }

        /// <summary>
        /// A null argument also ends up ignored, since the as-cast yields null.
        /// </summary>
        public void AddNamespace(INamespaceElement aNamespace)
        {
            LiteElement NamespaceElement = aNamespace as LiteElement;
            if (NamespaceElement != null)
            {
                LiteElementHelper.AddElement(this, NamespacesList, NamespaceElement);
                LiteElementHelper.AddElement(this, ChildrenList, NamespaceElement);
            }
        }

        public void RemoveNamespace(INamespaceElement aNamespace)
        {
            LiteElement NamespaceElement = aNamespace as LiteElement;
            if (NamespaceElement != null)
            {
                LiteElementHelper.RemoveElement(_NamespacesList, NamespaceElement);
                LiteElementHelper.RemoveElement(_ChildrenList, NamespaceElement);
            }
        }

        /// <summary>
        /// Accepts any LiteElement; nothing here checks that it is a member, that check lives only
        /// in AddChild.
        /// </summary>
        public void AddGlobal(LiteElement global)
        {
            if (global == null) return;
            LiteElementHelper.AddElement(this, GlobalsList, global);
            LiteElementHelper.AddElement(this, ChildrenList, global);
        }

        public void RemoveGlobal(LiteElement global)
        {
            LiteElementHelper.RemoveElement(_GlobalsList, global);
            LiteElementHelper.RemoveElement(_ChildrenList, global);
        }

        /// <summary>
        /// The first matching interface wins, checked as namespace, type, then member, so an
        /// element implementing several is filed once. Null or an element matching none is dropped.
        /// </summary>
        public override void AddChild(LiteElement element)
        {
            if (element is INamespaceElement)
                AddNamespace((INamespaceElement)element);
            else if (element is ITypeElement)
                AddType((ITypeElement)element);
            else if(element is IMemberElement)
                AddGlobal(element);
        }

        #endregion

        #region Cloneable

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            // Starts from an empty, unnamed instance so CloneDataFrom supplies everything.
            LiteMetaDataNamespaceElement NewNamespace = new LiteMetaDataNamespaceElement();
            NewNamespace.CloneDataFrom(this, options);
            return NewNamespace;
        }

        #endregion

        #region Properties

        /// <summary>
        /// The private properties create their list on first access; the add methods use them,
        /// while read paths use the fields to avoid allocating.
        /// </summary>
        private IElementCollection ChildrenList
        {
            get
            {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        private LiteTypeElementCollection TypesList
        {
            get
            {
                if (_TypesList == null)
                    _TypesList = new LiteTypeElementCollection();
                return _TypesList;
            }
        }
        private LiteNamespaceElementCollection NamespacesList
        {
            get
            {
                if (_NamespacesList == null)
                    _NamespacesList = new LiteNamespaceElementCollection();
                return _NamespacesList;
            }
        }
        private IElementCollection GlobalsList
        {
            get
            {
                if (_GlobalsList == null)
                    _GlobalsList = new IElementCollection();
                return _GlobalsList;
            }
        }
        /// <summary>
        /// Returns a shared empty collection instead of creating a child list just to read it.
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
        public override string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                _Name = value;
            }
        }
        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.Namespace;
            }
        }
        public override int ImageIndex
        {
            get
            {
                return 32;
            }
        }
        /// <summary>
        /// Returns the shared empty collection when no namespace was ever added.
        /// </summary>
        public INamespaceElementCollection Namespaces
        {
            get
            {
                if (_NamespacesList == null)
                    return EmptyLiteElements.EmptyINamespaceElementCollection;
                return _NamespacesList;
            }
        }
        public ITypeElementCollection Types
        {
            get
            {
                if (_TypesList == null)
                    return EmptyLiteElements.EmptyITypeElementCollection;
                return _TypesList;
            }
        }
        /// <summary>
        /// Yields only the directly nested namespaces held in this node's list, not deeper levels,
        /// and nothing when the list was never created.
        /// </summary>
        public IEnumerable<IElement> AllNamespaces
        {
            get
            {
                if (_NamespacesList == null)
                    yield break;
                foreach (IElement Namespace in _NamespacesList)
                    yield return Namespace;
            }
        }
        public IEnumerable<IElement> AllTypes
        {
            get
            {
                if (_TypesList == null)
                    yield break;
                foreach (IElement Type in _TypesList)
                    yield return Type;
            }
        }
        public IElementCollection Globals
        {
            get
            {
                if (_GlobalsList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _GlobalsList;
            }
        }

        #endregion
    }
}
