/*
 * Release predicates that each take a type, a priority and the current time and return whether
 * cached members may be released. All but ReleaseAllMembers unbox the priority as
 * MembersAccessPriority, so any other IPriority throws. They compare the elapsed ticks with a
 * strict greater-than.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {

    public class MembersReleaseLogic : object {
        const int INT_MembersNotUsed = 50;
        const int INT_MembersFrequentlyUsed = 1000;
        const int INT_MembersAverageUsed = 500;
        /// <summary>
        /// 30 seconds in ticks, used by ReleaseAllLogic and ReleaseAllExceptMostPopularLogic, while
        /// the unused and not-often-used checks use the one-minute AverageAccess.
        /// </summary>
        const long FrequentAccess = 30 * System.TimeSpan.TicksPerSecond;
        const long AverageAccess = System.TimeSpan.TicksPerMinute;
        public static bool ReleaseAllLogic(ICachedMemberType type, IPriority priority, long currentTime) {
            MembersAccessPriority membersPriority = (MembersAccessPriority)priority;
            // With the last access 40 seconds back, 400,000,000 ticks exceed this 300,000,000-tick
            // limit but not the 600,000,000-tick minute limit; exactly 30 seconds does not
            // release.
            return currentTime - membersPriority.LastAccessTime > FrequentAccess;
        }
        public static bool ReleaseUnusedLogic(ICachedMemberType type, IPriority priority, long currentTime) {
            MembersAccessPriority membersPriority = (MembersAccessPriority)priority;
            return currentTime - membersPriority.LastAccessTime > AverageAccess;
        }
        public static bool ReleaseNotOftenUsedLogic(ICachedMemberType type, IPriority priority, long currentTime) {
            MembersAccessPriority membersPriority = (MembersAccessPriority)priority;
            return currentTime - membersPriority.LastAccessTime > AverageAccess;
        }
        public static bool ReleaseAllExceptMostPopularLogic(ICachedMemberType type, IPriority priority, long currentTime) {
            MembersAccessPriority membersPriority = (MembersAccessPriority)priority;
            return currentTime - membersPriority.LastAccessTime > FrequentAccess;
        }
        public static bool ReleaseAllMembers(ICachedMemberType type, IPriority priority, long currentTime) {
            return true;
        }
    }
}
