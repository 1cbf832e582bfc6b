using System;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Identifies a method as an asynchronous unit test.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class TestAsyncAttribute : Attribute
    {
        /// <summary>
        /// Default constructor.
        /// </summary>
        public TestAsyncAttribute()
        {
        }
    }
}
