namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Implemented by plugins that represent multi-language extensions.
    /// </summary>
    public interface IMultiLanguageExtension
    {
        /// <summary>
        /// A plug-in is asked per language, so it can support a different set of languages from one
        /// host to the next.
        /// </summary>
        bool IsLanguageSupported(string languageID);
    }
}
