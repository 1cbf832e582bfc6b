/*
 * Document callback signatures; most take a single event-argument object, but DocumentHandler
 * takes a DTE document directly and DocumentOpeningHandler takes a path and a read-only flag
 * instead.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void DocumentEventHandler(DocumentEventArgs ea);
    public delegate void DocumentExtensionChangedHandler(DocumentExtensionChangedEventArgs ea);
    public delegate void DocumentHandler(EnvDTE.Document document);
    public delegate void DocumentLanguageChangedHandler(DocumentLanguageChangedEventArgs ea);
    public delegate void DocumentOpeningEventHandler(DocumentOpeningEventArgs ea);
    public delegate void DocumentOpeningHandler(string documentPath, bool readOnly);
    public delegate void DocumentRenamedEventHandler(DocumentRenamedEventArgs ea);
    public delegate void DocumentSetTextEventHandler(DocumentSetTextEventArgs ea);
}
