/*
 * Gives test handlers the test info, the provider's logs, and a way to start asynchronous test
 * actions. The logs are read from the provider once, at construction. RunAsyncTestAction forwards
 * to the provider together with the completion callback that internal code set beforehand.
 */
using System;
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.Core
{
	public class TestEventArgs : EventArgs
	{
		private TestInfo _TestInfo;
		private TestLogs _TestLogs;
		private AsyncTestCompleteCallback _AsyncTestCompleteCallback;

		internal TestEventArgs(TestInfo testInfo)
			: base()
		{
			if (testInfo == null)
				throw new ArgumentNullException("testInfo");
			_TestInfo = testInfo;
			_TestLogs = testInfo.Provider.TestLogs;
		}

		public void RunAsyncTestAction(int waitTime, AsyncTestAction action)
		{
			if (_TestInfo == null)
				return;
			TestProviderBase testProvider = _TestInfo.Provider;
			// With no provider the call returns without running the action or the callback.
			if (testProvider == null)
				return;
			testProvider.RunAsyncTestAction(_TestInfo, waitTime, action, _AsyncTestCompleteCallback);
		}

		internal AsyncTestCompleteCallback AsyncTestCompleteCallback
		{
			get { return _AsyncTestCompleteCallback; }
			set { _AsyncTestCompleteCallback = value; }
		}

		public TestInfo TestInfo { get { return _TestInfo; } }
		public TestLogs TestLogs { get { return _TestLogs; } }
	}
}
