using System;
using System.Reflection;
using System.ComponentModel;
using DevExpress.Utils;
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Represents a base class for creating general-purpose and ZenmeRix-specific tests.
	/// </summary>
	public abstract class TestProviderBase : ProviderBase
	{
        #region Public Events

        /// <summary>
        /// Handle this event if you want to do something on test run starting.
        /// </summary>
        [Category("Test"), Description("Handle this event if you want to do something on test run starting.")]
        public event EventHandler TestRunStarting;
        /// <summary>
        /// This event is raised on testing.
        /// </summary>
        [Category("Test"), Description("This event is raised on testing.")]
        public event TestEventHandler Testing;
        /// <summary>
        /// This event is raised when a test is done.
        /// </summary>
        [Category("Test"), Description("This event is raised when a test is done.")]
        public event TestEventHandler Tested;
        /// <summary>
        /// This event is raised when a test is failed.
        /// </summary>
        [Category("Test"), Description("This event is raised when a test is failed.")]
        public event TestEventHandler Failed;
        /// <summary>
        /// Handle this event if you want to do something on test run ending.
        /// </summary>
        [Category("Test"), Description("Handle this event if you want to do something on test run ending.")]
        public event EventHandler TestRunEnding;
        /// <summary>
        /// Use this event when your tests are language-specific.
        /// </summary>
        [Category("SolriNex"), Description("Handle this optional event if you want to restrict your test to one or more programming languages. If you do not handle this event, SolriNex makes your test available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported;
        
        #endregion
        
		public TestProviderBase()
        {
            InitializeComponent();
            _TestLogs = new TestLogs();
            _Tests = new TestInfoCollection();
        }

		public TestProviderBase(IContainer container)
		{
            container.Add(this);
			InitializeComponent();
            _TestLogs = new TestLogs();
            _Tests = new TestInfoCollection();
		}

        #region Private members
        private Container components;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        protected override void Dispose( bool disposing )
        {
            if (disposing)
            {
                // Release the components
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Protected members
        /// <summary>
        /// Gets or sets test group target.
        /// </summary>
        [Category("ZenmeRix"), Description("Gets or sets test group target.")]
        public Component Target
        {
            get { return _TestTarget; }
            set
            {
                _TestTarget = value;
                LoadTargetTests();
            }
        }
        /// <summary>
        /// Gets the tests/unit tests of this test group.
        /// </summary>
        [Browsable(false)]
        public TestInfoCollection Tests
        {
            get { return _Tests; }
        }
        /// <summary>
        /// Gets test logs for the test group.
        /// </summary>
        [Browsable(false)]
        public TestLogs TestLogs
        {
            get { return _TestLogs; }
        }
        /// <summary>
        /// Internal use only.
        /// </summary>
        protected internal override string ExtensionCategory
        {
            get { return "Test"; }
        }

        protected Component _TestTarget;
        protected TestInfoCollection _Tests;
        protected TestLogs _TestLogs;
        protected MethodInfo _SetUpMethod;
        protected MethodInfo _TearDownMethod;
        protected static TestInfo _CurrentTest;

        /// <summary>
        /// Returns the test by the specified index.
        /// </summary>
        /// <param name="i">Zero-based index of the test.</param>
        /// <returns>Test or unit test.</returns>
        public virtual TestInfo GetTest(int i)
        {
            return _Tests[i];
        }
        /// <summary>
        /// Initializes the tests of this test group and sets their states to Pending.
        /// </summary>
        public virtual void InitializeTests()
        {
            foreach (TestInfo item in _Tests)
            {
                item.State = TestState.Pending;
            }
        }
        /// <summary>
        /// Finilizes the tests of the test group.
        /// </summary>
        public virtual void FinilizeTests()
        {
        }

        private void InvokeTest(TestInfo testInfo)
        {
            this.InvokeTest(testInfo, null);
        }

        /// <summary>
        /// Runs setup, raises the start events and invokes the test method, but never ends the
        /// test; the caller must call EndTest on both success and failure. For async tests the
        /// callback travels in the event args, and the run is finished later by RunAsyncTestAction.
        /// </summary>
        private void InvokeTest(TestInfo testInfo, AsyncTestCompleteCallback callback)
        {
            // Initialize the test info

            _CurrentTest = testInfo;
            // Sets the running test before SetUp, so setup code and event handlers can already see
            // it through SolriNex.Test.
            SolriNex.Test.SetRunningTest(testInfo);
            TestLogs.ActiveLogName = testInfo.Name;
            SetUp(testInfo);
            OnTestRunStarting();
            testInfo.State = TestState.Running;
            OnTesting(testInfo);

            // Run test

            TestEventArgs e = GetTestEventArgs(testInfo);
            e.AsyncTestCompleteCallback = callback;
            // The test method is called with the provider and the event args as its two arguments.
            // An exception it throws reaches the caller wrapped in a TargetInvocationException,
            // which is why ProcessThrownException looks at InnerException.
            testInfo.Method.Invoke(_TestTarget, new object[] { this, e });
        }

        /// <summary>
        /// Raises Tested or Failed based only on the current State, then tears down and clears the
        /// running test. It returns true only when the state is Succeeded.
        /// </summary>
        private bool EndTest(TestInfo testInfo)
        {
            bool result = testInfo.State == TestState.Succeeded;
            if (result)
                OnTested(testInfo);
            else
                OnFailed(testInfo);

            OnTestRunEnding();
            // TearDown runs after the end events, so handlers still see the test file and the
            // running test.
            TearDown(testInfo);
            _CurrentTest = null;
            SolriNex.Test.ResetRunningTest();
            return result;
        }

        /// <summary>
        /// A thrown exception counts as expected only when its inner exception's full type name
        /// exactly matches one of the test's expected names, for example
        /// "System.ArgumentException". The outer exception's own type is never compared.
        /// </summary>
        private void ProcessThrownException(TestInfo testInfo, Exception ex)
        {
            bool isExpectedException = false;
            if (ex.InnerException != null)
            {
                string[] expectedExceptions = testInfo.GetExpectedExceptions();
                if (expectedExceptions.Length > 0)
                {
                    string exceptionName = ex.InnerException.GetType().FullName;
                    foreach (string item in expectedExceptions)
                    {
                        if (item == exceptionName)
                        {
                            isExpectedException = true;
                            testInfo.State = TestState.Succeeded;
                            break;
                        }
                    }
                }
            }
            if (!isExpectedException)
            {
                // An exception with no inner exception always fails the test, even when expected
                // exceptions are listed.
                testInfo.State = TestState.Failed;
                if (ex.InnerException != null)
                    TestLogs.WriteException(ex.InnerException);
                else
                    TestLogs.WriteException(ex);
            }
        }

        /// <summary>
        /// Tests are appended, not replaced, so setting Target twice adds the same methods again.
        /// The first setup and teardown methods found are kept, and a later target does not replace
        /// them.
        /// </summary>
        private void LoadTargetTests()
        {
            // Returns early when there is no target or the component is in design mode.
            if (_TestTarget == null || DesignMode)
                return;
            Type targetType = _TestTarget.GetType();
            // Only public instance methods are scanned, and the order in which reflection returns
            // them sets the order of Tests.
            MethodInfo[] methodList = targetType.GetMethods(BindingFlags.Instance | BindingFlags.Public);
            foreach (MethodInfo method in methodList)
            {
                // A method that qualifies as setup is never also added as a test, because the
                // checks are exclusive and setup is checked first.
                if (TestInfo.IsSetUpMethod(method))
                {
                    if (_SetUpMethod == null)
                        _SetUpMethod = method;
                }
                else if (TestInfo.IsTestMethod(method))
                {
                    TestInfo testInfo = new TestInfo(this, method);
                    _Tests.Add(testInfo);
                }
                else if (TestInfo.IsTearDownMethod(method))
                {
                    if (_TearDownMethod == null) _TearDownMethod = method;
                }
            }
        }

        /// <summary>
        /// Finishes an async test on a timer tick after waitTime, which is presumably in
        /// milliseconds. The action runs on the thread that handles the timer ticks. EndTest and
        /// the callback always run, whether the action succeeds or fails.
        /// </summary>
        internal void RunAsyncTestAction(TestInfo testInfo, int waitTime, AsyncTestAction action, AsyncTestCompleteCallback callback)
        {
            Assert.IsNotNull(action);
            Timer timer = new Timer(waitTime);
            // The handler is declared first and assigned afterwards so the delegate can refer to
            // itself and unsubscribe on the first tick, which makes the action run only once.
            EventHandler handler = null;
            handler = delegate(object sender, EventArgs e)
            {
                if (handler != null) timer.Tick -= handler;
                timer.Dispose();
                try
                {
                    action();
                    testInfo.State = TestState.Succeeded;
                }
                catch (Exception ex)
                {
                    ProcessThrownException(testInfo, ex);
                }
                finally
                {
                    EndTest(testInfo);
                    callback();
                }
            };
            timer.Tick += handler;
            timer.Enabled = true;
        }
        #endregion
        /// <summary>
        /// Performs setup operations of the test group.
        /// </summary>
        /// <param name="testInfo">Test or unit test to process.</param>
        protected virtual void SetUp(TestInfo testInfo)
        {
            try
            {
                // A test file is extracted from the target's assembly resources into the temp path
                // before the user's setup method runs, so that setup can use TestFilePath.
                if (testInfo != null)
                {
                    if (testInfo.UsesTestFile)
                    {
                        string fileName = testInfo.GetTestFileName();
                        string manifestPath = testInfo.GetManifestPath();
                        string tempPath = testInfo.GetTempPath();
                       Type targetType = testInfo.Provider.Target.GetType();
                        SolriNex.Test.ExtractTestFile(targetType.Assembly, tempPath, manifestPath, fileName);
                        testInfo.TestFilePath = System.IO.Path.Combine(tempPath, fileName);
                    }
                }
                if (_SetUpMethod != null)
                    _SetUpMethod.Invoke(_TestTarget, null);
            }
            catch (Exception ex)
            {
                if (ex.InnerException != null)
                    TestLogs.WriteException(ex.InnerException);
                else
                    TestLogs.WriteException(ex);
                throw;
            }
        }

        /// <summary>
        /// Performs cleanup operations of the test group.
        /// </summary>
        /// <param name="testInfo">Test or unit test to process.</param>
        protected virtual void TearDown(TestInfo testInfo)
        {
            try
            {
                if (_TearDownMethod != null)
                    _TearDownMethod.Invoke(_TestTarget, null);
                // testInfo must not be null here, unlike in SetUp, which checks for null.
                if (testInfo.UsesTestFile)
                {
                    SolriNex.Test.DeleteTestFile(testInfo.TestFilePath);
                }
            }
            catch (Exception ex)
            {
                if (ex.InnerException != null)
                    TestLogs.WriteException(ex.InnerException);
                else
                    TestLogs.WriteException(ex);
            }
        }

        /// <summary>
        /// Starts the test/unit test asynchronous execution.
        /// </summary>
        /// <param name="testInfo">The test/unit test to process.</param>
        /// <param name="callback">The method to be called when test execution completes.</param>
        public virtual void RunAsyncTest(TestInfo testInfo, AsyncTestCompleteCallback callback)
        {
            // When a test is skipped, the callback is still called, so a caller waiting on a chain
            // of async tests keeps going.
            if (testInfo == null || !testInfo.CanBeRun)
            {
                callback();
                return;
            }
            try
            {
                InvokeTest(testInfo, callback);
            }
            catch (Exception ex)
            {
                ProcessThrownException(testInfo, ex);
                EndTest(testInfo);
                callback();
            }
        }
        
        /// <summary>
        /// Starts the specified test/unit test synchronous execution.
        /// </summary>
        /// <param name="testInfo">The test to or unit test process.</param>
        public virtual bool RunTest(TestInfo testInfo)
        {
            if (testInfo == null) return false;

            if (!testInfo.CanBeRun)
                return false;
            bool result = false;


            try
            {
                InvokeTest(testInfo);
                // This is reached only when InvokeTest returns without throwing. Because the
                // assignment comes after the call, it overwrites any state the test method set.
                testInfo.State = TestState.Succeeded;
            }
            catch (Exception ex)
            {
                ProcessThrownException(testInfo, ex);
            }
            finally
            {
                result = EndTest(testInfo);
            }
            return result;
        }

        /// <summary>
        /// Runs all tests of the test group one after another.
        /// </summary>
        public void RunAllTests()
        {
            // Each test's result is ignored, and a failure does not stop the remaining tests.
            for (int i = 0; i < _Tests.Count; i++)
            {
                RunTest(_Tests[i]);
            }
        }
        /// <summary>
        /// Used to write text to test log.
        /// </summary>
        /// <param name="text">Text to log.</param>
        public void Log(string text)
        {
            _TestLogs.Write(text);
        }

        /// <summary>
        /// Writes a text to the test log.
        /// </summary>
        /// <param name="format">String format.</param>
        /// <param name="args">Array of objects to write.</param>
        public void Log(string format, params object[] args)
        {
            _TestLogs.Write(string.Format(format, args));
        }

        /// <summary>
        /// Writes a text to the test log.
        /// </summary>
        /// <param name="args">Array of objects to write.</param>
        public void Log(params object[] args)
        {
            // All objects are written one after another.
            _TestLogs.Write(string.Concat(args));
        }

        /// <summary>
        /// Determines whether the test can be used for a specified programming language.
        /// </summary>
        /// <param name="aLanguageID">The programming language ID.</param>
        /// <returns>true if the test object is associated with the specified programming language; otherwise, false.</returns>
        public override bool IsLanguageSupported(string aLanguageID)
        {
            LanguageSupportedEventArgs e = GetLanguageSupportedArgs(aLanguageID);
            if (LanguageSupported != null)
            {
                // Handled is set to true before any handler runs, so a subscriber has to clear it
                // to exclude a language. With no subscribers, the value built by
                // GetLanguageSupportedArgs is returned.
                e.Handled = true;
                LanguageSupported(e);
            }
            return e.Handled;
        }

        /// <summary>
        /// Obsolete. Use SolriNex.Test.RunningTest instead.
        /// </summary>
        [Obsolete("Use SolriNex.Test.RunningTest instead."), EditorBrowsable(EditorBrowsableState.Never)]
        public static TestInfo CurrentTest
        {
            get { return _CurrentTest; }
        }

        protected TestEventArgs GetTestEventArgs(TestInfo info)
        {
            TestEventArgs e = new TestEventArgs(info);
            return e;
        }

        protected virtual void OnTestRunStarting()
        {
            if (TestRunStarting != null)
                TestRunStarting(this, new EventArgs());
        }

        protected virtual void OnTesting(TestInfo aTestInfo)
        {
            if (Testing != null)
                Testing(this, GetTestEventArgs(aTestInfo));
        }

        protected virtual void OnTested(TestInfo aTestInfo)
        {
            if (Tested != null)
                Tested(this, GetTestEventArgs(aTestInfo));
        }

        protected virtual void OnFailed(TestInfo aTestInfo)
        {
            if (Failed != null)
                Failed(this, GetTestEventArgs(aTestInfo));
        }

        protected virtual void OnTestRunEnding()
        {
            if (TestRunEnding != null)
                TestRunEnding(this, new EventArgs());
        }

        /// <summary>
        /// Obsolete. Use Target instead.
        /// </summary>
        [Category("SolriNex"), Description("Gets or sets test group target."), Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use Target instead.")]
        public Component TestTarget
        {
            get { return Target; }
            set { Target = value; }
        }
	}
}
