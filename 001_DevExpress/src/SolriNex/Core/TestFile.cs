/*
 * Pairs an attribute that names a test file's location and file name with a runtime descriptor
 * built from it. FromAttribute copies both values into a TestFile. SetUp and TearDown hand them to
 * TestUtils, while FilePath and Exists look for the file under the system temp directory by file
 * name alone.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Reflection;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Identifies a unit test file.
    /// </summary>
    [AttributeUsage(System.AttributeTargets.Method)]
    public class TestFileAttribute : Attribute
    {
        public string Location;
        public string FileName;

        public TestFileAttribute(string location, string fileName)
        {
            this.Location = location;
            this.FileName = fileName;
        }
    }

    /// <summary>
    /// Describes a unit test file used to set up a test.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class TestFile
    {
        /// <summary>
        /// The only constructor assigns both fields from its arguments, null included, so these
        /// initial values never survive on an instance.
        /// </summary>
        public string Location = "TestFiles";
        public string FileName = "TestFile.cs";

        public TestFile(string location, string fileName)
        {
            this.Location = location;
            this.FileName = fileName;
        }

        public static TestFile FromAttribute(TestFileAttribute attribute)
        {
            if (attribute == null)
                return null;

            return new TestFile(attribute.Location, attribute.FileName);
        }

        public string FilePath
        {
            get
            {
                // Location plays no part here: a FileName of "Sample.cs" resolves to Sample.cs
                // directly inside Path.GetTempPath(), whatever Location holds.
                return Path.Combine(Path.GetTempPath(), this.FileName);
            }
        }

        public bool Exists
        {
            get
            {
                return File.Exists(this.FilePath);
            }
        }

        public void SetUp(Assembly assembly)
        {
            TestUtils.PrepareTestFile(assembly, this.Location, this.FileName);
        }

        public void TearDown()
        {
            TestUtils.DeleteTestFile(this.FileName);
        }
    }
}
