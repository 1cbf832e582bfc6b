using System;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Identifies a method as a unit test.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class TestAttribute : Attribute
    {
        /// <summary>
        /// Optional test name.
        /// </summary>
        public string Name;
        /// <summary>
        /// Optional test file location descriptor.
        /// </summary>
        public string TestFile;
        /// <summary>
        /// Optional manifest path descriptor.
        /// </summary>
        public string ManifestPath;
        /// <summary>
        /// Optional temporary path descriptor.
        /// </summary>
        public string TempPath;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public TestAttribute()
        {
            // An empty name makes GetTestName fall back to the method name.
            this.Name = string.Empty;
        }

        /// <summary>
        /// Constructor for name only.
        /// </summary>
        /// <param name="name">Test name.</param>
        public TestAttribute(string name)
        {
            // Passing null leaves Name null, which is not an empty string, so the method-name
            // fallback in GetTestName does not apply.
            this.Name = name;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="name">Test name.</param>
        /// <param name="manifestPath">Manifest path.</param>
        /// <param name="testFile">Test file path.</param>
        public TestAttribute(string name, string manifestPath, string testFile)
        {

            this.Name = name;
            this.ManifestPath = manifestPath;
            this.TestFile = testFile;
            // Defaults to the system temp folder when no temp path is given.
            this.TempPath = System.IO.Path.GetTempPath();
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="name">Test name.</param>
        /// <param name="manifestPath">Manifest path.</param>
        /// <param name="testFile">Test file path.</param>
        /// <param name="tempPath">Temporary path.</param>
        public TestAttribute(string name, string manifestPath, string testFile, string tempPath)
        {

            this.Name = name;
            this.ManifestPath = manifestPath;
            this.TestFile = testFile;
            this.TempPath = tempPath;
        }
    }
}
