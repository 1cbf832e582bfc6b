using System;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Identifies a method which implements unit test tear down
    /// code. This code will be executed if either the unit test
    /// or the unit test set up methods fail, or if the unit test
    /// passes.  If the set up code fails, this tear down code will
    /// be executed to undo any steps taken by the set up code.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class TearDownAttribute : Attribute
    {
        /// <summary>
        /// Marker only: the test runner finds tear-down methods through this attribute.
        /// </summary>
        public TearDownAttribute()
        {
        }
    }
}
