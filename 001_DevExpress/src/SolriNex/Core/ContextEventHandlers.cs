/*
 * A string decorator that takes a name and a path, and a context-satisfied callback.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate string ContextNameDecorator(string name, string path);
    public delegate void ContextSatisfiedEventHandler(ContextSatisfiedEventArgs ea);
}
