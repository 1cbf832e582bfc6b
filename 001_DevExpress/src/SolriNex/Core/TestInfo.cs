/*
 * Describes one test method belonging to a test provider. The constructor reads the method's test,
 * async, description, version and ignore attributes once and caches them, and the instance members
 * answer from that cache. Static helpers run the same reflection lookups for any MethodInfo,
 * including set-up, tear-down and expected-exception attributes. Run state starts Pending and is
 * reset by Initialize, which also drops this test's entry from the provider's TestLogs, keyed by
 * the same test name that Log reads.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Reflection;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class TestInfo
    {
        private TestProviderBase _Provider;
        private TestState _State;

        private MethodInfo _Method;
        private TestAttribute _TestAttribute;
        private TestAsyncAttribute _TestAsyncAttribute;
        private VersionSpecificAttribute _VersionSpecificAttribute;
        private IgnoreAttribute _IgnoreAttribute;

        private string _Description;
        private string _TestFilePath;


        /// <summary>
        /// Null provider or method throws ArgumentNullException before any field is set. Attributes
        /// are read here once, so the cached values stay fixed for this object's lifetime.
        /// </summary>
        public TestInfo(TestProviderBase provider, MethodInfo method)
        {
            if (provider == null)
                throw new ArgumentNullException("provider");
            if (method == null)
                throw new ArgumentNullException("method");

            _Provider = provider;
            _State = TestState.Pending;

            _Method = method;
            _TestAttribute = GetTestAttribute(_Method);
            _TestAsyncAttribute = GetTestAsyncAttribute(_Method);
            _Description = GetDescription(_Method);
            _VersionSpecificAttribute = GetVersionSpecificAttribute(_Method);
            _IgnoreAttribute = GetIgnoreAttribute(_Method);
        }

        /// <summary>
        /// Removing the log entry keyed by Name means Log reads "" afterwards, and writes to that
        /// name are dropped until TestLogs.ActiveLogName is set to it again, which recreates an
        /// empty entry.
        /// </summary>
        public void Initialize()
        {
            _State = TestState.Pending;
            _Provider.TestLogs.Clear(this.Name); // Clear previous log items.
        }

        /// <summary>
        /// Looks only at attributes declared on the method itself (inherit false) and uses the
        /// first DescriptionAttribute found; no attribute gives an empty string.
        /// </summary>
        private static string GetDescription(MethodInfo method)
        {
            if (method == null)
                return string.Empty;

            object[] attributes = method.GetCustomAttributes(typeof(System.ComponentModel.DescriptionAttribute), false);
            if (attributes.Length == 0)
                return string.Empty;

            return ((System.ComponentModel.DescriptionAttribute)attributes[0]).Description;
        }

        /// <summary>
        /// Includes inherited attributes and accepts exactly one match; zero matches give null,
        /// which makes Ignored false. The version, async, test, set-up and tear-down lookups below
        /// follow the same exactly-one rule.
        /// </summary>
        private static IgnoreAttribute GetIgnoreAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(IgnoreAttribute), true);
            if (attributes.Length == 1)
                return (IgnoreAttribute)attributes[0];

            return null;
        }

        private static VersionSpecificAttribute GetVersionSpecificAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(VersionSpecificAttribute), true);
            if (attributes.Length == 1)
                return (VersionSpecificAttribute)attributes[0];

            return null;
        }

        /// <summary>
        /// One entry per ExpectedAttribute declared directly on the method, holding its
        /// ExceptionTypeName; a null method or no attributes gives an empty array, never null.
        /// </summary>
        public static string[] GetExpectedExceptions(MethodInfo method)
        {
            if (method == null)
                return new string[0];

            object[] attributes = method.GetCustomAttributes(typeof(ExpectedAttribute), false);
            string[] array = new string[attributes.Length];

            for (int i = 0; i < attributes.Length; i++)
            {
                array[i] = ((ExpectedAttribute)attributes[i]).ExceptionTypeName;
            }

            return array;
        }

        public static TestAsyncAttribute GetTestAsyncAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(TestAsyncAttribute), true);
            if (attributes.Length == 1)
                return (TestAsyncAttribute)attributes[0];

            return null;
        }

        public static TestAttribute GetTestAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(TestAttribute), true);
            if (attributes.Length == 1)
                return (TestAttribute)attributes[0];

            return null;
        }

        public static SetUpAttribute GetSetUpAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(SetUpAttribute), true);
            if (attributes.Length == 1)
                return (SetUpAttribute)attributes[0];

            return null;
        }

        public static TearDownAttribute GetTearDownAttribute(MethodInfo method)
        {
            if (method == null)
                return null;

            object[] attributes = method.GetCustomAttributes(typeof(TearDownAttribute), true);
            if (attributes.Length == 1)
                return (TearDownAttribute)attributes[0];

            return null;
        }

        /// <summary>
        /// Get test name with which test run starts.
        /// </summary>
        /// <param name="method">Method to derive test name from.</param>
        /// <returns>Test name.</returns>
        public static string GetTestName(MethodInfo method)
        {
            if (method == null)
                return string.Empty;

            // Example: [Test] uses the default constructor, which sets Name to "", so a method
            // ParseClass is named "ParseClass"; [Test("Parse class")] gives "Parse class". A Name
            // passed in as null does not match the empty check and is returned as null.
            string value = string.Empty;

            // Retrieve [Test] attribute.
            if (TestInfo.IsTestMethod(method))
            {
                // Return ctor arg, default is method name.
                TestAttribute attribute = TestInfo.GetTestAttribute(method);
                value = attribute.Name;
            }

            // If not specified, get method name.
            if (value == string.Empty)
            {
                value = method.Name;
            }

            return value;
        }

        /// <summary>
        /// Get test file name.  If not specified, returns empty string.
        /// </summary>
        /// <param name="method">Method to derive test file name from.</param>
        /// <returns>Test file name.</returns>
        public static string GetTestFileName(MethodInfo method)
        {
            if (method == null)
                return string.Empty;

            string testFile = string.Empty;

            // Retrieve [Test] attribute.
            if (TestInfo.IsTestMethod(method))
            {
                TestAttribute attribute = TestInfo.GetTestAttribute(method);
                // Only the three- and four-argument TestAttribute constructors set TestFile; for
                // the other two it stays null, so the result is null rather than the empty string.
                testFile = attribute.TestFile;
            }

            return testFile;
        }

        public static string GetTempPath(MethodInfo method)
        {
            if (method == null)
                return string.Empty;

            string tempPath = string.Empty;

            // Retrieve [Test] attribute.
            if (TestInfo.IsTestMethod(method))
            {
                TestAttribute attribute = TestInfo.GetTestAttribute(method);
                tempPath = attribute.TempPath;
            }
            // The three-argument constructor fills TempPath with the system temp path, the
            // four-argument one uses its argument, and the other two leave it null; null or empty
            // falls back here to System.IO.Path.GetTempPath().
            if (SolriNex.StrUtil.IsNullOrEmpty(tempPath))
                tempPath = System.IO.Path.GetTempPath();

            return tempPath;
        }

        /// <summary>
        /// Get manifest path. If not specified, returns empty string.
        /// </summary>
        /// <param name="method">Method to derive manifest path from.</param>
        /// <returns>Manifest path.</returns>
        public static string GetManifestPath(MethodInfo method)
        {
            if (method == null)
                return string.Empty;

            string manifestPath = string.Empty;

            // Retrieve [Test] attribute.
            if (TestInfo.IsTestMethod(method))
            {
                TestAttribute attribute = TestInfo.GetTestAttribute(method);
                // No fallback is applied, so a test declared without a manifest path yields null.
                manifestPath = attribute.ManifestPath;
            }

            return manifestPath;
        }

        /// <summary>
        /// The name, file, temp and manifest helpers gate on this check, so a method without [Test]
        /// gets their defaults: its method name, empty strings, or the system temp path.
        /// </summary>
        public static bool IsTestMethod(MethodInfo method)
        {
            if (method == null)
                return false;

            // Retrieve [Test] attribute.
            TestAttribute attribute = TestInfo.GetTestAttribute(method);

            // Check if not null.
            return attribute != null;
        }

        public static bool IsSetUpMethod(MethodInfo method)
        {
            if (method == null)
                return false;

            // Retrieve [SetUp] attribute.
            SetUpAttribute attribute = TestInfo.GetSetUpAttribute(method);

            // Check if not null.
            return attribute != null;
        }

        public static bool IsTearDownMethod(MethodInfo method)
        {
            if (method == null)
                return false;

            // Retrieve [TearDown] attribute.
            TearDownAttribute attribute = TestInfo.GetTearDownAttribute(method);

            // Check if not null.
            return attribute != null;
        }

        public string[] GetExpectedExceptions()
        {
            return GetExpectedExceptions(this.Method);
        }

        /// <summary>
        /// The instance versions read the attribute cached by the constructor instead of reflecting
        /// again; GetTempPath checks for null or "" itself before falling back to the system temp
        /// path.
        /// </summary>
        public string GetTestFileName()
        {
            string testFile = "";

            if (_TestAttribute != null)
            {
                testFile = _TestAttribute.TestFile;
            }

            return testFile;
        }

        public string GetTempPath()
        {
            string tempPath = "";

            if (_TestAttribute != null)
            {
                tempPath = _TestAttribute.TempPath;
            }
            if (tempPath == null || tempPath == "")
                tempPath = System.IO.Path.GetTempPath();

            return tempPath;
        }

        public string GetManifestPath()
        {
            string manifestPath = "";

            if (_TestAttribute != null)
            {
                manifestPath = _TestAttribute.ManifestPath;
            }

            return manifestPath;
        }

        #region Properties
        /// <summary>
        /// Returns whether or not this test is ready to be run
        /// based on its [Ignore] and version specific attributes.
        /// </summary>
        public bool CanBeRun
        {
            // An Ignore attribute takes precedence. A version-specific attribute blocks the run
            // only when one is present and its IsValid returns false, so a method with neither is
            // runnable.
            get
            {
                // Is it marked as [Ignore]?
                if (this.Ignored)
                    return false;

                // Is it restricted by a version specific attribute?
                if (_VersionSpecificAttribute != null && _VersionSpecificAttribute.IsValid() == false)
                    return false;

                // We're ready to go!
                return true;
            }
        }


        public string Description
        {
            get { return _Description; }
        }

        public MethodInfo Method
        {
            get { return _Method; }
        }

        public string Name
        {
            // Recomputed by reflection on every read, not cached. Initialize and Log use it as the
            // log key, and TestInfoCollection.Find matches on it.
            get { return GetTestName(_Method); }
        }

        public TestProviderBase Provider
        {
            get { return _Provider; }
        }

        public object Target
        {
            get { return _Provider.Target; }
        }

        public bool Ignored
        {
            get { return _IgnoreAttribute != null; }
        }

        public string IgnoreReason
        {
            get
            {
                if (_IgnoreAttribute != null)
                    return _IgnoreAttribute.Reason;

                return string.Empty;
            }
        }

        public string TestFilePath
        {
            get
            {
                return _TestFilePath;
            }
            set
            {
                if (_TestFilePath == value)
                    return;

                _TestFilePath = value;
            }
        }

        public bool UsesTestFile
        {
            // Based on the attribute cached at construction: true only when its TestFile holds
            // text.
            get { return !SolriNex.StrUtil.IsNullOrEmpty(this.GetTestFileName()); }
        }

        public bool IsAsync
        {
            get { return _TestAsyncAttribute != null; }
        }

        public string Log
        {
            // The TestLogs string indexer returns "" for a name with no entry, so a test that has
            // no log reads as empty, not null.
            get { return _Provider.TestLogs[this.Name]; }
        }

        public TestState State
        {
            get { return _State; }
            set { _State = value; }
        }
        #endregion

        #region Obsolete
        /// <summary>
        /// Each obsolete member forwards to its current counterpart and returns the same value.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use Name instead.")]
        public string TestName
        {
            get { return Name; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use Method instead.")]
        public MethodInfo TestMethod
        {
            get { return Method; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use Target instead.")]
        public object TestTarget
        {
            get { return Target; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use Provider instead.")]
        public TestProviderBase TestProvider
        {
            get { return Provider; }
        }
        #endregion
    }
}
