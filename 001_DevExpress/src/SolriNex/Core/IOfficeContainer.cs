/*
 * An obsolete, browse-hidden container of menu controls that adds buttons, combo boxes,
 * drop-downs, edits and popups, and exposes them by index and count.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Menus.IMenuContainer")]
    public interface IOfficeContainer
    {
        OfficeControl Add(OfficeControlType aType, int aPosition);
        OfficeControl Add(OfficeControlType aType);
        OfficeButton AddButton();
        OfficeComboBox AddComboBox();
        OfficeControl AddDropDown();
        OfficeControl AddEdit();
        OfficePopup AddPopup();
        /// <summary>
        /// Find can narrow a caption match by control type.
        /// </summary>
        OfficeControl Find(string caption, OfficeControlType type);
        OfficeControl Find(string caption);
        int Count { get; }
        bool IsEmpty { get; }
        OfficeControl this[int index] { get; }
    }
}
