/*
 * Creates a line adornment bound to the given element frame, returns null when the frame is null,
 * and can be overridden.
 */
namespace DevExpress.ZenmeRix.Adornments
{
    public class AdornmentFactory
    {
        public AdornmentFactory()
        {
        }

        public virtual LineAdornment CreateLine(IElementFrame binding)
        {
            if (binding == null)
                return null;

            return new LineAdornment(binding);
        }
    }
}
