/*
 * Defines an abstract menu bar that holds a sequence of menu controls, a bar that always behaves
 * as empty, and a struct pairing a command-group GUID with a bar number. Subclasses supply
 * storage, creation, lookup and removal through abstract members. On top of these, the base class
 * builds typed Add helpers, Find and FindByCaption overloads, Remove and a command-name search,
 * all through Add, Find, Count, the indexer and RemoveAt. Delete first unregisters the bar from
 * the menu manager reached through Manager.Menus, then calls the subclass's DeleteBar.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

using DevExpress.SolriNex.VSCore;

namespace DevExpress.SolriNex.Menus
{
    /// <summary>
    /// Immutable identifier pairing a command-group GUID with a bar number; both fields are set
    /// only by the constructor.
    /// </summary>
    public struct CommandBarId
    {
        public readonly Guid CommandGroup;
        public readonly int BarId;

        public CommandBarId(Guid commandGroup, int barId)
        {
            this.CommandGroup = commandGroup;
            this.BarId = barId;
        }

        public override string ToString()
        {
            // The "b" GUID format wraps the 32 hyphenated hex digits in braces, so bar 5 in a
            // group prints as "{...}:5" with the GUID digits between the braces.
            return string.Format("{0:b}:{1}", CommandGroup, BarId);
        }
    }

    public abstract class MenuBar : MenuObject, IMenuContainer, IEnumerable<IMenuControl>
    {
        /// <summary>
        /// Called by Delete after the bar has been removed from the menu manager; subclasses remove
        /// the bar itself here.
        /// </summary>
        protected abstract void DeleteBar();

        public abstract void Reset();
        public abstract void ShowPopup(int x, int y);
        public abstract void ShowPopup();
        public abstract bool AdaptiveMenu { get; set; }
        public abstract bool BuiltIn { get; }
        public abstract string Context { get; set; }
        public abstract bool Enabled { get; set; }
        public abstract int Height { get; set; }
        public abstract int ID { get; }
        public abstract int Index { get; }
        public abstract int Left { get; set; }
        public abstract string LocalizedName { get; set; }
        public abstract string Name { get; set; }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public abstract object Parent { get; }

        public abstract BarPosition Position { get; set; }
        public abstract BarProtection Protection { get; set; }
        public abstract int RowIndex { get; set; }
        public abstract int Top { get; set; }
        public abstract BarType Type { get; }
        public abstract bool Visible { get; set; }
        public abstract int Width { get; set; }

        /// <summary>
        /// Satisfies MenuObject.CleanUp; the base bar has no work to do here.
        /// </summary>
        protected internal override void CleanUp()
        {
        }

        /// <summary>
        /// Unregisters before deleting. Manager.Menus throws InvalidOperationException unless the
        /// Manager is Initialized, and in that case DeleteBar never runs.
        /// </summary>
        public void Delete()
        {
            Manager.Menus.RemoveObject(this);
            DeleteBar();
        }

        /// <summary>
        /// Searches the bar passed in, not this one, and only its top level. It returns the first
        /// control whose Tag equals "DX." plus the action name, so "Open" matches a tag of
        /// "DX.Open". The foreach casts each element to MenuControl, so an element of another
        /// IMenuControl type throws InvalidCastException.
        /// </summary>
        public MenuControl FindItemByActionName(MenuBar menuBar, string actionName)
        {
            foreach (MenuControl subMenu in menuBar)
                if (subMenu.Tag == "DX." + actionName)
                    return subMenu;
            return null;
        }

        /// <summary>
        /// Does nothing unless a subclass overrides it.
        /// </summary>
        public virtual void SortByIndex()
        {
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        public abstract IEnumerator<IMenuControl> GetEnumerator();

        /// <summary>
        /// Creates a control of the given type on the bar. AddButton, AddComboBox and AddPopup cast
        /// the result, so a subclass that returns another kind of control makes them throw
        /// InvalidCastException. AddDropdown and AddEdit return the result uncast.
        /// </summary>
        public abstract IMenuControl Add(
            ControlType type);

        public IMenuButton AddButton()
        {
            return (IMenuButton)Add(ControlType.Button);
        }

        public IMenuComboBox AddComboBox()
        {
            return (IMenuComboBox)Add(ControlType.ComboBox);
        }

        public IMenuControl AddDropdown()
        {
            return this.Add(ControlType.Dropdown);
        }

        public IMenuControl AddEdit()
        {
            return this.Add(ControlType.Edit);
        }

        public IMenuPopup AddPopup()
        {
            return (IMenuPopup)Add(ControlType.Popup);
        }

        /// <summary>
        /// The overloads below fill in whatever is not given: ControlType.None for the type, a null
        /// tag, and false for recursive. The FindByCaption overloads follow the same rule.
        /// </summary>
        public abstract IMenuControl Find(
            ControlType type,
            string tag,
            bool recursive);

        public IMenuControl Find(ControlType type, string tag)
        {
            return this.Find(type, tag, false);
        }

        public IMenuControl Find(ControlType type, bool recursive)
        {
            return this.Find(type, null, recursive);
        }

        public IMenuControl Find(ControlType type)
        {
            return this.Find(type, null, false);
        }

        public IMenuControl Find(string tag, bool recursive)
        {
            return this.Find(ControlType.None, tag, recursive);
        }

        public IMenuControl Find(string tag)
        {
            return this.Find(ControlType.None, tag, false);
        }

        public abstract IMenuControl FindByCaption(
            ControlType type,
            string caption,
            bool recursive);

        public IMenuControl FindByCaption(ControlType type, string caption)
        {
            return this.FindByCaption(type, caption, false);
        }

        public IMenuControl FindByCaption(string caption, bool recursive)
        {
            return this.FindByCaption(ControlType.None, caption, recursive);
        }

        public IMenuControl FindByCaption(string caption)
        {
            return this.FindByCaption(ControlType.None, caption, false);
        }

        public abstract IMenuControl Insert(
            int index,
            ControlType type);

        public abstract void RemoveAt(int index);

        /// <summary>
        /// Removal goes by position: RemoveAt receives the control's own Index. A null control
        /// throws ArgumentNullException before anything is removed.
        /// </summary>
        public void Remove(IMenuControl control)
        {
            if (control == null)
                throw new ArgumentNullException("control");

            this.RemoveAt(control.Index);
        }

        /// <summary>
        /// Walks positions 0 to Count - 1 through the indexer, reading Count only once. It skips
        /// controls whose Command is null and compares command names with case-sensitive ordinal
        /// equality. For a bar whose control 0 has no command and control 1 has command
        /// "Edit.Copy", searching for "Edit.Copy" returns control 1. An empty bar or no match gives
        /// null.
        /// </summary>
        public IMenuControl FindByCommandName(string commandName)
        {
            int count = this.Count;

            for (int i = 0; i < count; ++i)
            {
                IMenuControl control = this[i];
                EnvDTE.Command cmd = control.Command;
                if (cmd != null && cmd.Name == commandName)
                    return control;
            }
            return null;
        }

        public abstract int Count { get; }
        public bool IsEmpty { get { return this.Count == 0; } }

        public abstract IMenuControl this[int index] { get; }
    }

    /// <summary>
    /// Bar that behaves as permanently empty. Its properties report 0, false, empty strings, null
    /// or Unknown values, apart from IsAlive, which is always true. Every setter, Reset, ShowPopup
    /// and RemoveAt does nothing.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuBar : MenuBar
    {
        protected override void DeleteBar()
        {
        }

        protected internal override bool IsAlive
        {
            get { return true; }
        }

        /// <summary>
        /// Creates a detached control without storing it, so Count stays 0 and enumeration stays
        /// empty. ComboBox and Dropdown share DefaultMenuComboBox, and the five popup kinds share
        /// DefaultMenuPopup. Any other type, such as Edit, gets a DefaultMenuControl.
        /// </summary>
        public override IMenuControl Add(ControlType type)
        {
            switch (type)
            {
                case ControlType.Button:
                    return new DefaultMenuButton();
                case ControlType.ComboBox:
                case ControlType.Dropdown:
                    return new DefaultMenuComboBox();
                case ControlType.Popup:
                case ControlType.GraphicPopup:
                case ControlType.ButtonPopup:
                case ControlType.SplitButtonPopup:
                case ControlType.SplitButtonMRUPopup:
                    return new DefaultMenuPopup();
                default:
                    return new DefaultMenuControl();
            }
        }

        public override bool AdaptiveMenu
        {
            get { return false; }
            set { }
        }

        public override bool BuiltIn
        {
            get { return false; }
        }

        public override string Context
        {
            get { return string.Empty; }
            set { }
        }


        public override int Count
        {
            get { return 0; }
        }

        public override bool Enabled
        {
            get { return false; }
            set { }
        }

        public override int Height
        {
            get { return 0; }
            set { }
        }

        public override int ID
        {
            get { return 0; }
        }

        public override int Index
        {
            get { return 0; }
        }

        public override int Left
        {
            get { return 0; }
            set { }
        }

        public override string LocalizedName
        {
            get { return string.Empty; }
            set { }
        }

        public override string Name
        {
            get { return string.Empty; }
            set { }
        }

        public override object Parent
        {
            get { return null; }
        }

        public override BarPosition Position
        {
            get { return BarPosition.Unknown; }
            set { }
        }

        public override BarProtection Protection
        {
            get { return BarProtection.Unknown; }
            set { }
        }

        public override int RowIndex
        {
            get { return 0; }
            set { }
        }

        public override int Top
        {
            get { return 0; }
            set { }
        }

        public override BarType Type
        {
            get { return BarType.Unknown; }
        }

        public override bool Visible
        {
            get { return false; }
            set { }
        }

        public override int Width
        {
            get { return 0; }
            set { }
        }

        public override IEnumerator<IMenuControl> GetEnumerator()
        {
            yield break;
        }

        public override IMenuControl Find(ControlType type, string tag, bool recursive)
        {
            return null;
        }

        public override IMenuControl FindByCaption(ControlType type, string caption, bool recursive)
        {
            return null;
        }

        /// <summary>
        /// Ignores both index and type: Insert(0, ControlType.Button) returns a plain
        /// DefaultMenuControl, not a button.
        /// </summary>
        public override IMenuControl Insert(int index, ControlType type)
        {
            return new DefaultMenuControl();
        }

        public override void RemoveAt(int index)
        {
        }

        public override void Reset()
        {
        }

        public override void ShowPopup()
        {
        }

        public override void ShowPopup(int x, int y)
        {
        }

        /// <summary>
        /// Throws for every index, consistent with Count being 0, so FindByCommandName never
        /// reaches it on this bar.
        /// </summary>
        public override IMenuControl this[int index]
        {
            get { throw new ArgumentOutOfRangeException("index", index, "Argument out of range."); }
        }
    }
}
