/*
 * MenuControl is the abstract base for controls placed on menu bars, and it builds its convenience
 * operations on a few abstract ones. Every Copy and Move overload passes into CopyTo or MoveTo,
 * using a null bar and/or index -1 for the parts the caller left out. Delete first unregisters the
 * control from the global menu manager and then has the subclass remove the real control. During
 * host shutdown, Delete does nothing at all. DefaultMenuControl implements every member inertly,
 * returning fixed defaults and ignoring writes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using EnvDTE;

namespace DevExpress.SolriNex.Menus
{
    public abstract class MenuControl : MenuObject, IMenuControl
    {
        /// <summary>
        /// Subclass hook that removes the underlying control. Delete calls it only after the
        /// manager has unregistered this object.
        /// </summary>
        protected abstract void DeleteControl();

        /// <summary>
        /// Empty at this level, so when MenuManager removes or clears a MenuControl, nothing is
        /// released here.
        /// </summary>
        protected internal override void CleanUp() { }

        /// <summary>
        /// Passes a null bar and the given position, so Copy(2) becomes CopyTo(null, 2). The CopyTo
        /// override decides what a null bar means.
        /// </summary>
        public void Copy(int index)
        {
            CopyTo(null, index);
        }
        
        /// <summary>
        /// Index -1 is the value these overloads use for "append at the end"; the CopyTo override
        /// has to interpret it.
        /// </summary>
        public void CopyToEnd(MenuBar bar)
        {
            CopyTo(bar, -1);
        }

        public void CopyToEnd()
        {
            CopyTo(null, -1);
        }

        /// <summary>
        /// The order matters. The manager's RemoveObject calls CleanUp while the object is still
        /// alive and drops its registry entry, and only then is DeleteControl called. While the
        /// host is shutting down, the method returns at once and leaves both the registration and
        /// the control untouched.
        /// </summary>
        public void Delete()
        {
            if (DevExpress.SolriNex.VSCore.Manager.IsVSShutingDown)
                return;
            DevExpress.SolriNex.VSCore.Manager.Menus.RemoveObject(this);
            DeleteControl();
        }

        public abstract void CopyTo(MenuBar bar, int index);
        public abstract void Execute();
        /// <summary>
        /// Same pattern as Copy, for moves: MoveTo(3) becomes MoveTo(null, 3), and the end
        /// overloads pass -1.
        /// </summary>
        public void MoveTo(int index)
        {
            MoveTo(null, index);
        }

        public void MoveToEnd(MenuBar bar)
        {
            MoveTo(bar, -1);
        }

        public void MoveToEnd()
        {
            MoveTo(null, -1);
        }

        public abstract void MoveTo(MenuBar bar, int index);
        public abstract void Reset();
        public abstract void SetFocus();
        public abstract bool BeginGroup { get; set; }
        public abstract bool BuiltIn { get; }
        public abstract string Caption { get; set; }
        public abstract Command Command { get; }
        public abstract string DescriptionText { get; set; }
        public abstract bool Enabled { get; set; }
        public abstract int Height { get; set; }
        public abstract int HelpContextID { get; set; }
        public abstract string HelpFile { get; set; }
        public abstract int ID { get; }
        public abstract int Index { get; }
        public abstract bool IsPriorityDropped { get; }

        [
        EditorBrowsable(EditorBrowsableState.Never)
        ]
        public abstract ControlOLEUsage OLEUsage { get; set; }
        public abstract string OnAction { get; set; }
        public abstract string Parameter { get; set; }
        public abstract MenuBar Parent { get; }
        public abstract int Priority { get; set; }
        public abstract string Tag { get; set; }
        public abstract string TooltipText { get; set; }
        public abstract ControlType Type { get; }
        public abstract bool Visible { get; set; }
        public abstract int Width { get; set; }
        public abstract int SortedIndex { get; set; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuControl : MenuControl
    {
        protected override void DeleteControl() { }

        /// <summary>
        /// Always alive, so the manager's FindObject keeps returning this control, and RemoveObject
        /// always cleans it up and unregisters it.
        /// </summary>
        protected internal override bool IsAlive
        {
            get { return true; }
        }

        public override void CopyTo(MenuBar bar, int index) { }

        public override void Execute() { }

        public override void MoveTo(MenuBar bar, int index) { }

        public override void Reset() { }

        public override void SetFocus() { }

        public override bool BeginGroup
        {
            get { return false; }
            set { }
        }

        public override bool BuiltIn
        {
            get { return false; }
        }

        public override string Caption
        {
            get { return string.Empty; }
            set { }
        }

        public override Command Command
        {
            get { return null; }
        }

        public override string DescriptionText
        {
            get { return string.Empty; }
            set { }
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

        public override int HelpContextID
        {
            get { return 0; }
            set { }
        }

        public override string HelpFile
        {
            get { return string.Empty; }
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

        public override bool IsPriorityDropped
        {
            get { return false; }
        }

        public override ControlOLEUsage OLEUsage
        {
            get { return ControlOLEUsage.Unknown; }
            set { }
        }

        public override string OnAction
        {
            get { return string.Empty; }
            set { }
        }

        public override string Parameter
        {
            get { return string.Empty; }
            set { }
        }

        /// <summary>
        /// Returns a new DefaultMenuBar on each read, never null, and never the same instance
        /// twice.
        /// </summary>
        public override MenuBar Parent
        {
            get { return new DefaultMenuBar(); }
        }

        public override int Priority
        {
            get { return 0; }
            set { }
        }

        public override string Tag
        {
            get { return string.Empty; }
            set { }
        }

        public override string TooltipText
        {
            get { return string.Empty; }
            set { }
        }

        public override ControlType Type
        {
            get { return ControlType.Unknown; }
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

        /// <summary>
        /// Reports -1, while the other integer properties of this class report 0.
        /// </summary>
        public override int SortedIndex
        {
            get { return -1; }
            set { }
        }
    }
}
