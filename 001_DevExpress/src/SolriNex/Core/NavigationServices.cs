using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Contains methods designed to help execute code navigation operations.
    /// </summary>
    public class NavigationServices : Service
    {
        /// <summary>
        /// Defines the Navigation PlugIn Extension Name
        /// </summary>
        public const string ExtensionName = "Navigation";

        #region Constructor
        internal NavigationServices()
        {
        }
        #endregion
        #region Service
		protected internal override void InitializeService(InitializeCause cause)
        {
        }
        protected internal override void FinalizeService(FinalizeCause cause)
		{
		}
        protected internal override string Name
        {
            get { return ExtensionName; }
        } 
        #endregion
        #region Private methods
        /// <summary>
        /// Filters Providers by IsAvailable, keeping registration order.
        /// </summary>
        private NavigationProviderBase[] GetAvailableNavigations()
        {
            System.Collections.ArrayList list = new System.Collections.ArrayList();
            NavigationProviderBase[] navigations = Providers;
            foreach (NavigationProviderBase navigation in navigations)
            {
                if (navigation.IsAvailable)
                    list.Add(navigation);
            }
            return (NavigationProviderBase[])list.ToArray(typeof(NavigationProviderBase));
        }

        private NavigationProviderBase FindNavigation(NavigationProviderBase[] providers, string name)
        {
            if (providers == null)
                return null;

            foreach (NavigationProviderBase nav in providers)
            {
                // Case-sensitive match; the first provider with the name wins, so duplicates after
                // it are never returned.
                if (string.Compare(nav.ProviderName, name, false) == 0)
                    return nav;
            }
            return null;
        }
        /// <summary>
        /// Opens the element's first file and returns the document that becomes active; null when
        /// the element has no file or no path.
        /// </summary>
        private static TextDocument GetTextDocument(IElement element)
        {
            if (element == null)
                return null;
            if ((element.Files == null) || (element.Files.Count == 0))
                return null;


            SourceFile file = element.Files[0] as SourceFile;
            if (file == null)
                return null;
            if (file.FilePath == null || file.FilePath.Length == 0)
                return null;

            // Activating the file is a side effect: the editor switches to it before any caret
            // move.
            SolriNex.File.Activate(file.FilePath);
            return SolriNex.Documents.Active as TextDocument;        
        }
        #endregion
        #region Public
        /// <summary>
        /// Gets a specific <see cref="NavigationProviderBase"/> by name.
        /// </summary>
        /// <param name="name">A <see cref="string"/> that specifies the name of NavigationProvider.</param>
        /// <returns>A <see cref="NavigationProviderBase"/> that contains desired NavigationProvider or <b>null</b> if NavigationProvider isn't found.</returns>
        public NavigationProviderBase Get(string name)
        {
            return FindNavigation(Providers, name);
        } 

        /// <summary>
        /// Executes navagation provider by name.
        /// </summary>
        /// <param name="name">A <see cref="string"/> that specifies the name of NavigationProvider to execute.</param>
        public void Execute(string name)
        {
            NavigationProviderBase  provider = Get(name);
            if (provider != null)
                provider.Execute();
        }

        /// <summary>
        /// Executes navagation provider by name if corresponding NavigationProvider's IsAvailable flag is set to <b>true</b>.
        /// </summary>
        /// <param name="name">A <see cref="string"/> that specifies the name of NavigationProvider to execute.</param>
        public void ExecuteIfAvailable(string name)
        {
            NavigationProviderBase  provider = Get(name);
            if (provider == null)
                return;

            if (provider.IsAvailable)
                provider.Execute();
        }

        /// <summary>
        /// Navigates to the specified element.
        /// </summary>
        /// <param name="element">An <see cref="IElement"/> that specifies the element to navigate to.</param>
        public void Navigate(IElement element)
        {
            Navigate(element, false);
        }

        /// <summary>
        /// Navigates to the specified element. Allows to select the element name.
        /// <para>This is used by Navigate Backwards/Forwards to position caret on named elements.</para>
        /// </summary>
        /// <param name="element">An <see cref="IElement"/> that specifies the element to navigate to.</param>
        /// <param name="selectName">A <see cref="bool"/> that determines whether to select name after navigation or not.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Navigate(IElement element, bool selectName)
        {
            if (element == null)
                return;

            // Assumes the element has at least one name range and one range; an empty collection
            // throws before any navigation.
            SourceRange     nameRange   = (SourceRange)element.NameRanges[0];
            SourcePoint     point       = (SourcePoint)element.Ranges[0].Start;

            TextDocument    document    = GetTextDocument(element);
            if (document == null)
                return;
            TextView        view        = document.ActiveView;
            if (view == null)
                view    = SolriNex.Documents.ActiveTextView;
                
                
                
            // An empty name range means the element has no name, so the caret goes to the
            // element's start instead.
            if (nameRange.IsEmpty)
                view.Caret.MoveTo(point); // for elements w/o names
            else    // go to element name
            {
                point = nameRange.Start;
                if (selectName)
                    view.Selection.Set(nameRange.LogicalRange.End, nameRange.LogicalRange.Start);
                else
                    view.Caret.MoveTo(nameRange.Start);
            }
            // Scrolls only when needed, so a visible target does not shift the view.
            if (!view.LineOffsetIsVisible(point))
                view.MakeVisible(point);
        } 
        #endregion
        #region Properties
        /// <summary>
        /// Gets all registered providers.
        /// </summary>
        public NavigationProviderBase[] Providers
        {
            get 
            {
                // Builds a new array on each read, so callers may change it without affecting the
                // registration list.
                PlugInExtension[] nativeProviders = SolriNex.PlugInExtensions[ExtensionName];
                NavigationProviderBase[]  result  = new NavigationProviderBase[nativeProviders.Length];
                // CopyTo throws if any registered extension is not a NavigationProviderBase.
                nativeProviders.CopyTo(result, 0);
                return result;
            }
        }

        /// <summary>
        /// Determines whether there are any available navigations.
        /// </summary>
        public bool CanShowSmartTag
        {
            get 
            {
                foreach(NavigationProviderBase provider in Providers)
                {
                    if (provider.IsAvailable)
                        return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Gets all available navigations.
        /// </summary>
        public NavigationProviderBase[] AvailableProviders
        {
            get { return GetAvailableNavigations(); }
        }
        #endregion
    }
}
