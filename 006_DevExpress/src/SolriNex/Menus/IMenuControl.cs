using System;
using EnvDTE;

namespace DevExpress.SolriNex.Menus
{
    /// <summary>
    /// A control on a command bar, as MenuControl implements it. MoveTo and Copy take a null bar
    /// for the control's own bar and index -1 for the end.
    /// </summary>
    public interface IMenuControl
    {
        void Copy(int index);
        void CopyTo(MenuBar bar, int index);
        void Delete();
        void Execute();
        void MoveTo(int index);
        void MoveTo(MenuBar bar, int index);
        void MoveToEnd();
        void MoveToEnd(MenuBar bar);
        void Reset();
        void SetFocus();
        bool BeginGroup { get; set; }
        string Caption { get; set; }
        Command Command { get; }
        bool Enabled { get; set; }
        int Height { get; set; }
        int ID { get; }
        int Index { get; }
        string OnAction { get; set; }
        string Parameter { get; set; }
        MenuBar Parent { get; }
        int Priority { get; set; }
        string Tag { get; set; }
        string TooltipText { get; set; }
        ControlType Type { get; }
        bool Visible { get; set; }
        int Width { get; set; }
        int SortedIndex { get; set; }
    }
}
