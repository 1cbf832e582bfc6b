/*
 * IMenuContainer is the contract for controls that hold other controls, with members to add,
 * insert, find, remove and count them. IMenuPopup combines it with IMenuControl. DefaultMenuPopup
 * is an inert container: Add builds a new default control whose class matches the requested
 * ControlType, but never stores it. As a result, Count stays 0, IsEmpty stays true, every Find
 * returns null and the indexer throws. The typed Add helpers depend on that type mapping for their
 * casts.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Menus
{
    public interface IMenuContainer : IEnumerable<IMenuControl>
    {
        IMenuControl Add(ControlType type);
        IMenuButton AddButton();
        IMenuComboBox AddComboBox();
        IMenuControl AddDropdown();
        IMenuControl AddEdit();
        IMenuPopup AddPopup();
        IMenuControl Find(ControlType type, string tag, bool recursive);
        IMenuControl Find(ControlType type, string tag);
        IMenuControl Find(ControlType type, bool recursive);
        IMenuControl Find(ControlType type);
        IMenuControl Find(string tag, bool recursive);
        IMenuControl Find(string tag);
        IMenuControl FindByCaption(ControlType type, string caption, bool recursive);
        IMenuControl FindByCaption(ControlType type, string caption);
        IMenuControl FindByCaption(string caption, bool recursive);
        IMenuControl FindByCaption(string caption);
        IMenuControl Insert(int index, ControlType type);
        void Remove(IMenuControl control);
        void RemoveAt(int index);
        int Count { get; }
    }

    public interface IMenuPopup : IMenuControl, IMenuContainer
    {
        MenuBar Bar { get; }
        OLEMenuGroup OLEMenuGroup { get; set; }
        bool IsEmpty { get; }
        IMenuControl this[int index] { get; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuPopup : DefaultMenuControl, IMenuPopup
    {
        public MenuBar Bar
        {
            get { return new DefaultMenuBar(); }
        }
        public OLEMenuGroup OLEMenuGroup
        {
            get { return OLEMenuGroup.Unknown; }
            set { }
        }
        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Count is 0, so the loop body never runs. Enumeration yields nothing, and the throwing
        /// indexer is never reached.
        /// </summary>
        public IEnumerator<IMenuControl> GetEnumerator()
        {
            for (int i = 0; i < Count; i++)
                yield return this[i];
        }

        /// <summary>
        /// Button gives a DefaultMenuButton; ComboBox and Dropdown give a DefaultMenuComboBox; the
        /// five popup kinds give a DefaultMenuPopup; anything else, such as Edit, gives a plain
        /// DefaultMenuControl. The result is returned but not kept.
        /// </summary>
        public IMenuControl Add(ControlType type)
        {
            switch (type)
            {
                case ControlType.Button:
                    return new DefaultMenuButton();
                case ControlType.ComboBox:
                case ControlType.Dropdown:
                    return new DefaultMenuComboBox();
                case ControlType.ButtonPopup:
                case ControlType.GraphicPopup:
                case ControlType.Popup:
                case ControlType.SplitButtonMRUPopup:
                case ControlType.SplitButtonPopup:
                    return new DefaultMenuPopup();
                default:
                    return new DefaultMenuControl();
            }
        }

        /// <summary>
        /// The cast holds because Add(ControlType.Button) returns a DefaultMenuButton. If that
        /// mapping changed, this would throw InvalidCastException.
        /// </summary>
        public IMenuButton AddButton()
        {
            return (IMenuButton)Add(ControlType.Button);
        }

        /// <summary>
        /// Relies on ComboBox mapping to DefaultMenuComboBox, which implements IMenuComboBox.
        /// </summary>
        public IMenuComboBox AddComboBox()
        {
            return (IMenuComboBox ) Add(ControlType.ComboBox);
        }

        /// <summary>
        /// Returns a DefaultMenuComboBox, typed only as IMenuControl.
        /// </summary>
        public IMenuControl AddDropdown()
        {
            return Add(ControlType.Dropdown);
        }

        public IMenuControl AddEdit()
        {
            return Add(ControlType.Edit);
        }

        /// <summary>
        /// Relies on Popup mapping to DefaultMenuPopup; any other result would fail this cast.
        /// </summary>
        public IMenuPopup AddPopup()
        {
            return (IMenuPopup)Add(ControlType.Popup);
        }

        public IMenuControl Find(ControlType type, string tag, bool recursive)
        {
            return null;
        }

        public IMenuControl Find(ControlType type, string tag)
        {
            return null;
        }

        public IMenuControl Find(ControlType type, bool recursive)
        {
            return null;
        }

        public IMenuControl Find(ControlType type)
        {
            return null;
        }

        public IMenuControl Find(string tag, bool recursive)
        {
            return null;
        }

        public IMenuControl Find(string tag)
        {
            return null;
        }

        public IMenuControl FindByCaption(ControlType type, string caption, bool recursive)
        {
            return null;
        }

        public IMenuControl FindByCaption(ControlType type, string caption)
        {
            return null;
        }

        public IMenuControl FindByCaption(string caption, bool recursive)
        {
            return null;
        }

        public IMenuControl FindByCaption(string caption)
        {
            return null;
        }

        /// <summary>
        /// The index is ignored and nothing is inserted; the call behaves like Add(type).
        /// </summary>
        public IMenuControl Insert(int index, ControlType type)
        {
            return Add(type);
        }

        public void Remove(IMenuControl control) { }
        public void RemoveAt(int index) { }

        public int Count
        {
            get { return 0; }
        }

        public bool IsEmpty
        {
            get { return true; }
        }

        /// <summary>
        /// Throws for every index, including 0, because no control is ever stored.
        /// </summary>
        public IMenuControl this[int index]
        {
            get { throw new ArgumentOutOfRangeException("index", index, "Argument out of range."); }
        }
    }
}
