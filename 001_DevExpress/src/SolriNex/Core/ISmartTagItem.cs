using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public interface ISmartTagItem
    {
        /// <summary>
        /// Gets submenu items (not recursive). This method performs Populate().
        /// </summary>
        /// <returns>Immediate child items or empty array if no children available.</returns>
        ISmartTagItem[] GetSubMenuItems();
        /// <summary>
        /// Looks up a single child by its Name among the immediate children.
        /// </summary>
        ISmartTagItem GetSubMenuItem(string name);
        void SelectMenuItem(ISmartTagItem item);
        void Execute();
        void ShowPreview(Rectangle rectangle);
        /// <summary>
        /// Besides drawing the preview, this returns the rectangles that were painted and the
        /// legend surface through out parameters.
        /// </summary>
        void ShowPreview(Rectangle rectangle, out Rectangle[] rectangles, out HintSurface legend);
        /// <summary>
        /// Takes the same rectangle that was passed to ShowPreview.
        /// </summary>
        void HidePreview(Rectangle rectangle);
        /// <summary>
        /// Return the string that the Smart Tag item used as criteria. 
        /// Pass no parameter for instance-based Smart Tag items.
        /// Override for class-based Smart Tag items.
        /// </summary>
        string GetContextString();
        string Name { get; }
        string Caption { get; }
        string HintCaption { get; }
        string HintText { get; }
        bool HasSubMenuItems { get; }
        SmartTagItemType ItemType { get; }
        /// <summary>
        /// Image and ImageBackColor can be set, while TransparentBitmap is read-only.
        /// </summary>
        System.Drawing.Bitmap Image { get; set; }
        System.Drawing.Color ImageBackColor { get; set; }
        TransparentBitmap TransparentBitmap { get; }
        /// <summary>
        /// Settable, so that an item can be moved to another provider after it is created.
        /// </summary>
        SmartTagProviderBase Provider { get; set; }
    }
}
