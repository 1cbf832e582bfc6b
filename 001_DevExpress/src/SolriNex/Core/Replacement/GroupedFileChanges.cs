/*
 * Groups FileChange objects by their Path in a Hashtable whose keys compare case-insensitively
 * under the current culture, so paths differing only in letter case share one
 * FileChangeCollection.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class GroupedFileChanges {
        Hashtable _Groups;

        public GroupedFileChanges() {
            _Groups = new Hashtable(StringComparer.CurrentCultureIgnoreCase);
        }

        public void Add(FileChange change) {
            if (change == null)
                return;
            string file = change.Path;
            // The first change for a path creates its collection; later ones append to it in
            // arrival order.
            object obj = Groups[file];
            FileChangeCollection changes = null;
            if(obj==null) {
                changes = new FileChangeCollection();
                Groups.Add(file, changes);
            }
            else
                changes = (FileChangeCollection)obj;
            changes.Add(change);
        }
        public void AddRange(FileChangeCollection changes) {
            if (changes == null)
                return ;
            foreach(FileChange change in changes)
                Add(change);
        }

        public Hashtable Groups { get { return _Groups; } }
    }
}
