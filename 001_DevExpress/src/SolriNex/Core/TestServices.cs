using System;
using System.IO;
using System.Reflection;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The test a test provider is running, and the test files it extracts from a plug-in's
	/// resources for the test and deletes after it.
	/// </summary>
	public sealed class TestServices : Service
	{
		private TestInfo _RunningTest;
		static ITestRunnerEngine _TestRunnerEngine;

		internal TestServices()
		{
		}

		/// <summary>
		/// The test runner the host registers (set once; null clears it).
		/// </summary>
		internal static ITestRunnerEngine TestRunnerEngine
		{
			get { return _TestRunnerEngine; }
			set
			{
				if (_TestRunnerEngine != null && value != null)
					throw new InvalidOperationException("TestServices.TestRunnerEngine is already set.");
				_TestRunnerEngine = value;
			}
		}

		protected internal override string Name
		{
			get { return "Test"; }
		}

		public void SetRunningTest(TestInfo test)
		{
			_RunningTest = test;
		}

		public void ResetRunningTest()
		{
			_RunningTest = null;
		}

		/// <summary>
		/// Writes the assembly's manifest resource (manifestPath, then "." and the file name; the
		/// file name alone when manifestPath is empty) to the file of that name in tempPath.
		/// </summary>
		public void ExtractTestFile(Assembly assembly, string tempPath, string manifestPath, string fileName)
		{
			string resourceName = string.IsNullOrEmpty(manifestPath) ? fileName : manifestPath + "." + fileName;
			using (Stream resource = assembly.GetManifestResourceStream(resourceName))
			{
				if (resource == null)
					throw new FileNotFoundException(string.Format("The test file '{0}' is not a resource of {1}.", resourceName, assembly.GetName().Name), fileName);
				Directory.CreateDirectory(tempPath);
				using (FileStream file = new FileStream(Path.Combine(tempPath, fileName), FileMode.Create, FileAccess.Write))
					resource.CopyTo(file);
			}
		}

		public void DeleteTestFile(string path)
		{
			if (!string.IsNullOrEmpty(path) && File.Exists(path))
				File.Delete(path);
		}

		public TestInfo RunningTest
		{
			get { return _RunningTest; }
		}
	}
}
