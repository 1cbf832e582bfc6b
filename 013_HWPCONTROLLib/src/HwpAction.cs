namespace HWPCONTROLLib
{
    /// <summary>
    /// The action interface the program types its actions with (CreateSet, Execute, GetDefault, PopupDialog, Run):
    /// the members of DHwpAction, which HwpActionClass implements.
    /// </summary>
    public interface HwpAction : DHwpAction
    {
    }
}
