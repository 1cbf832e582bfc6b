/*
 * Narrows the base content-provider machinery to the plug-in extensions registered under
 * "CodeMod", and adds thin helpers over CodeHelper. Providers reads that one extension list, and
 * the base GetAvailableContentProviders checks each entry's availability. CanShowSmartTag and
 * CanShowSmartTagAsync stop at the first available provider, while GetAvailableCodeProviders and
 * AvailableCodeProviders check every one. The foreach loops declare CodeProvider as the loop type,
 * so any registered extension that is not a CodeProvider throws InvalidCastException during
 * enumeration. The CodeHelper wrappers hold no state and forward their arguments unchanged.
 */
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class CodeModServices : ContentServices
    {
        /// <summary>
        /// Hides the base ExtensionName ("Content") and is the key used to look up this service's
        /// extensions in SolriNex.PlugInExtensions.
        /// </summary>
        public const string ExtensionName = "CodeMod";

        protected internal override string Name
        {
            get { return ExtensionName; }
        }

        /// <summary>
        /// Passing true makes the base sort providers by complexity and stop after the first
        /// available one, so at most one availability check succeeds here.
        /// </summary>
        public override bool CanShowSmartTag
        {
            get
            {
                IEnumerable<ContentProvider> providers = GetAvailableContentProviders(true);
                if (providers == null)
                    return false;
                // The loop returns on its first element, so it only tests whether the lazy
                // sequence yields anything; enumerating it is what runs the availability checks.
                foreach (ContentProvider provider in providers)
                    return true;
                return false;
            }
        }

        /// <summary>
        /// Same first-available test as CanShowSmartTag, but passes ea so checking stops once
        /// ea.IsAborted is set, in which case the result is false.
        /// </summary>
        public bool CanShowSmartTagAsync(AsyncAvailabilityEventArgs ea)
        {
            IEnumerable<ContentProvider> providers = GetAvailableContentProviders(Providers, true, ea);
            if (providers == null)
                return false;
            foreach (ContentProvider provider in providers)
                return true;
            return false;
        }

        /// <summary>
        /// False means every registered provider is checked, and the list keeps them in the order
        /// Providers returns.
        /// </summary>
        public CodeProvider[] GetAvailableCodeProviders()
        {
            List<CodeProvider> list = new List<CodeProvider>();
            foreach (CodeProvider provider in GetAvailableContentProviders(false))
            {
                list.Add(provider);
            }
            return list.ToArray();
        }

        public string GenerateCode(LanguageElement element)
        {
            return CodeHelper.GenerateCode(element);
        }

        public string GenerateCode(LanguageElement element, bool removeLineTerminator)
        {
            return CodeHelper.GenerateCode(element, removeLineTerminator);
        }

        public string GetElementType(LanguageElement element)
        {
            return CodeHelper.GetElementType(element);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetElementType(LanguageElement element, bool lookDeeper)
        {
            return CodeHelper.GetElementType(element, lookDeeper);
        }

        public string[] GetElementTypes(LanguageElement element)
        {
            return CodeHelper.GetElementTypes(element);
        }

        public LanguageElement GetDeclaration(LanguageElement element)
        {
            return CodeHelper.GetDeclaration(element);
        }

        public bool HasDeclaration(LanguageElement element)
        {
            return CodeHelper.HasDeclaration(element);
        }

        public bool IsInsideMacro(SourceFile file, SourcePoint point)
        {
            return CodeHelper.IsInsideMacro(file, point);
        }

        #region AddParameters
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void AddMethodParameters(Method method, LanguageElement hasArguments)
        {
            CodeHelper.AddMethodParameters(method, hasArguments);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void AddMethodParameters(SourceFile targetFile, Method method, LanguageElement hasArguments)
        {
            CodeHelper.AddMethodParameters(targetFile, method, hasArguments);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void AddMethodParameters(SourceFile targetFile, Method method, LanguageElement hasArguments, bool useTextFields)
        {
            CodeHelper.AddMethodParameters(targetFile, method, hasArguments, useTextFields);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void AddParameters(SourceFile targetFile, IHasParameters targetElement, LanguageElement hasArguments, bool useTextFields)
        {
            CodeHelper.AddParameters(targetFile, targetElement, hasArguments, useTextFields);
        }
        #endregion

        /// <summary>
        /// Returns null for any element that does not implement IHasArguments instead of throwing.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ExpressionCollection GetArgumentsCollection(LanguageElement element)
        {
            if (!(element is IHasArguments))
                return null;
            return (element as IHasArguments).Arguments;
        }

        /// <summary>
        /// Lazy counterpart of GetAvailableCodeProviders: each step of the caller's enumeration may
        /// run further availability checks.
        /// </summary>
        public IEnumerable<CodeProvider> AvailableCodeProviders
        {
            get
            {
                foreach (CodeProvider provider in GetAvailableContentProviders(false))
                {
                    yield return provider;
                }
            }
        }

        /// <summary>
        /// Yields every registered CodeMod provider with no availability check.
        /// </summary>
        public IEnumerable<CodeProvider> CodeProviders
        {
            get
            {
                foreach (CodeProvider provider in Providers)
                {
                    yield return provider;
                }
            }
        }

        /// <summary>
        /// Replaces the base walk over all registered extension names with this single list; a
        /// missing list gives an empty sequence.
        /// </summary>
        public override IEnumerable<ContentProvider> Providers
        {
            get
            {
                PlugInExtension[] extensions = SolriNex.PlugInExtensions[ExtensionName];
                if(extensions == null)
                    yield break;
                foreach(ContentProvider provider in extensions)
                    yield return provider;
            }
        }

        /// <summary>
        /// Counts registered providers without checking availability, and gives 0 when the
        /// extension list is missing.
        /// </summary>
        public int ProvidersCount
        {
            get
            {
                PlugInExtension[] extensions = SolriNex.PlugInExtensions[ExtensionName];
                if(extensions == null)
                    return 0;
                return extensions.Length;
            }
        }
    }
}
