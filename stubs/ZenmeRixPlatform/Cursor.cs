// Stand-in for the vendor platform's device-independent cursor (DevExpress.ZenmeRix.Platform.Drawing),
// with the cursor the plug-in core's cursor events default to.
namespace DevExpress.ZenmeRix.Platform.Drawing
{
    public enum Cursor
    {
        Default,
        Hand
    }
}
