/*
 * Priority value holding a last-access time in UTC ticks; UpdatePriority and ResetToDefault both
 * set it to now, and StartPriority returns a new priority stamped now.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {

    public struct MembersAccessPriority : IPriority {
        long _LastAccessTime;

        public MembersAccessPriority(long lastAccessTime) {
            _LastAccessTime = lastAccessTime;
        }

        /// <summary>
        /// As this is a struct, the update changes only the instance it is called on, and copies
        /// keep their old time.
        /// </summary>
        public void UpdatePriority() {
            _LastAccessTime = System.DateTime.UtcNow.Ticks;
        }

        public void ResetToDefault() {
            _LastAccessTime = System.DateTime.UtcNow.Ticks;
        }

        public long LastAccessTime {
            get { return _LastAccessTime; }
        }

         public IPriority StartPriority {
            get {
                MembersAccessPriority priority = new MembersAccessPriority(System.DateTime.UtcNow.Ticks);
                return priority;
            }
        }
    }
}
