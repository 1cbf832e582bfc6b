/*
 * Acts as a visitor that appends each non-null element it is handed to one collection, created on
 * first use and kept for the visitor's lifetime; null elements are skipped.
 */
namespace DevExpress.SolriNex.StructuralParser
{
    public class ElementCollectorVisitor : IElementVisitor
    {
        private IElementCollection _Collection;

        public ElementCollectorVisitor()
        {
        }

        public void Visit(IElement element)
        {
            if (element != null)
                Collection.Add(element);
        }

        public IElementCollection Collection
        {
            get
            {
                if (_Collection == null)
                    _Collection = new IElementCollection();
                return _Collection;
            }
        }
    }
}
