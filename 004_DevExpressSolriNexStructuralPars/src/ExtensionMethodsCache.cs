/*
 * Keeps, for each namespace or type element it is asked about, a table of the extension methods
 * declared there, grouped by a signature-derived key, and answers lookups by name from that table.
 * Get takes a lock on the instance. When the element is absent, Get builds its entry through
 * AddToCache and then reads it through GetFromCache. Clear empties the table under the same lock.
 * For a namespace, every type in it is scanned; for a type, only that type is scanned; only
 * modules and static types are searched for methods marked as extensions.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser
{
    public class ExtensionMethodsCache
    {
        /// <summary>
        /// Maps each requested element to the HybridObjectStorage built for it, or to null when the
        /// element was neither a namespace nor a type. Entries are removed only by Clear.
        /// </summary>
        private Hashtable _Cache;

        public ExtensionMethodsCache()
        {
            _Cache = new Hashtable();
        }

        private bool Contains(IElement node)
        {
            return _Cache.ContainsKey(node);
        }

        /// <summary>
        /// Returns null both when the element has no entry and when its entry is null. An element
        /// cached with a null entry keeps answering null and is not rebuilt. The case flag is
        /// passed negated as the second argument of storage.Get.
        /// </summary>
        private IElementCollection GetFromCache(IElement node, string name, bool isCaseSensitive)
        {
            if (!Contains(node))
                return null;

            HybridObjectStorage storage = _Cache[node] as HybridObjectStorage;

            if (storage == null)
                return null;

            IElementCollection result = storage.Get(name, !isCaseSensitive) as IElementCollection;

            return result;
        }

        /// <summary>
        /// Groups the methods under the key from LiteModelUtils.GetSignaturePart(method, false).
        /// Methods that share a key land in one collection in their original order, so a key with
        /// overloads holds several methods. A null input gives a null storage, which AddToCache
        /// still caches.
        /// </summary>
        private HybridObjectStorage HashElementsByName(IElementCollection methods)
        {
            if (methods == null)
                return null;

            HybridObjectStorage result = new HybridObjectStorage();

            int count = methods.Count;

            for (int i = 0; i < count; i++)
            {
                IElement method = methods[i];

                string key = LiteModelUtils.GetSignaturePart(method, false);

                IElementCollection content = null;

                if (result.Contains(key))
                    content = result.Get(key) as IElementCollection;
                else
                {
                    content = new IElementCollection();
                    result.Add(key, content);
                }

                content.Add(method);
            }

            return result;
        }

        private bool CanContainExtensionMethods(ITypeElement type)
        {
            // Only modules and static types are searched; any other type, or null, contributes
            // nothing.
            return (type != null) && ((type is IModuleElement) || (type.IsStatic));
        }

        private void GetExtensionMethods(IElementCollection result, ITypeElement type)
        {
            if ((result == null) || (type == null))
                return;

            if (!CanContainExtensionMethods(type))
                return;

            // Asks the type's assembly model to complete the type before its Members are read; a
            // type with no assembly model is scanned as it is.
            IAssemblyModel assemblyModel = type.AssemblyModel;
            if (assemblyModel != null)
                assemblyModel.CompleteElementIfNeeded(type);

            IMemberElementCollection members = type.Members;

            int count = members.Count;

            for (int i = 0; i < count; i++)
            {
                IMethodElement method = members[i] as IMethodElement;

                if ((method != null) && (method.IsExtensionMethod()))
                    result.Add(method);
            }
        }

        private IElementCollection GetExtensionMethodsFromNamespace(INamespaceElement nameSpace)
        {
            if (nameSpace == null)
                return null;

            IElementCollection result = new IElementCollection();

            ITypeElementCollection types = nameSpace.Types;

            int count = types.Count;

            for (int i = 0; i < count; i++)
                GetExtensionMethods(result, types[i]);

            return result;
        }

        private IElementCollection GetExtensionMethodsFromType(ITypeElement type)
        {
            if (type == null)
                return null;

            IElementCollection result = new IElementCollection();

            GetExtensionMethods(result, type);

            return result;
        }

        private IElementCollection GetExtensionMethods(IElement element)
        {
            if (element == null)
                return null;

            INamespaceElement nameSpace = element as INamespaceElement;
            if (nameSpace != null)
                return GetExtensionMethodsFromNamespace(nameSpace);

            ITypeElement type = element as ITypeElement;
            if (type != null)
                return GetExtensionMethodsFromType(type);

            return null;
        }

        private void AddToCache(IElement element)
        {
            IElementCollection methods = GetExtensionMethods(element);
            HybridObjectStorage storage = HashElementsByName(methods);
            // Hashtable.Add throws on a duplicate key, so this must run only for an element that
            // is not yet cached. Get checks that under its lock before calling here.
            _Cache.Add(element, storage);
        }

        public IElementCollection Get(IElement element, string name, bool isCaseSensitive)
        {
            if (element == null)
                return null;

            lock (this)
            {
                if (Contains(element))
                    return GetFromCache(element, name, isCaseSensitive);

                AddToCache(element);
                return GetFromCache(element, name, isCaseSensitive);
            }
        }

        /// <summary>
        /// Runs under the same lock that Get takes.
        /// </summary>
        public void Clear()
        {
            lock (this)
            {
                _Cache.Clear();
            }
        }
    }
}
