/*
 * Keeps a map from each define name to the list of file paths that use it, with no duplicate path
 * stored twice under one name. Adding creates the list on first use, and removing a path drops the
 * name once its list becomes empty, so a stored name never maps to an empty list. Null or empty
 * names and paths are ignored rather than rejected.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    public class DefinesNames : DictionaryBase {
        public DefinesNames() {
        }

        public void AddDefineNames(List<String> names, String filePath) {
            if(names == null || names.Count == 0 || filePath == null)
                return;
            foreach(String name in names) {
                AddDefineName(name, filePath);
            }
        }

        /// <summary>
        /// Lookup goes through the Hashtable inside DictionaryBase, so names are matched exactly
        /// and case-sensitively. Adding a path that is already listed for the name does nothing.
        /// </summary>
        public void AddDefineName(String name, String filePath) {
            if(String.IsNullOrEmpty(name) || String.IsNullOrEmpty(filePath))
                return;

            List<String> files = null;
            if(this.Dictionary.Contains(name)) {
                files = this.Dictionary[name] as List<String>;
                if(files.Contains(filePath))
                    return;
            }
            else {
                files = new List<String>();
                this.Dictionary.Add(name, files);
            }
            files.Add(filePath);
        }

        public void Remove(String name) {
            if(String.IsNullOrEmpty(name))
                return;
            this.Dictionary.Remove(name);
        }

        public void Remove(List<String> names, String filePath) {
            if(names == null || names.Count == 0)
                return;
            foreach(String name in names) {
                Remove(name, filePath);
            }
        }

        public void Remove(String name, String filePath) {
            if(String.IsNullOrEmpty(name) || String.IsNullOrEmpty(filePath))
                return;
            if(!this.Dictionary.Contains(name))
                return;
            List<String> files = this.Dictionary[name] as List<String>;
            files.Remove(filePath);
            if(files.Count == 0)
                this.Dictionary.Remove(name);
        }

        /// <summary>
        /// Returns null for a name that was never added, because the underlying Hashtable yields
        /// null for a missing key.
        /// </summary>
        public List<String> this[String defineName] {
            get {
                return (List<String>)this.Dictionary[defineName];
            }
        }
    }
}
