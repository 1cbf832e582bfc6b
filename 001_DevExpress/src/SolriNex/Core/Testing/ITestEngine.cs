using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Testing
{
	/// <summary>
	/// What a test run is narrowed to: an assembly, namespace, type, method or given tests.
	/// </summary>
	public interface ITestFilter
	{
		TestFilterType FilterType { get; }
	}

	/// <summary>
	/// Told of a test run's progress; the engine that runs the tests calls it.
	/// </summary>
	public interface IUnitTestExecuteListener
	{
	}

	public delegate void TestEmptyHandler();
	public delegate void TestsHandler(TestMethodCollection tests);
	public delegate void TestHandler(TestMethod test);
	public delegate void TextOutputHandler(string text);
	public delegate void TestExecuteProgressChangedHandler(int progress);
	/// <summary>
	/// Runs the tests a provider's framework collects, as the run data describes them.
	/// </summary>
	public delegate void ExecuteHandler(ExecuteTestData data);

	/// <summary>
	/// The engine that collects and runs a solution's tests; the host registers it
	/// (InterfaceRegistration.RegisterUnitTestEngine), and the unit test service hands its calls
	/// and events on to it.
	/// </summary>
	public interface IUnitTestServiceEngine
	{
		void Execute();
		void Execute(IProjectElement project);
		void Execute(ITypeElement type);
		void Execute(INamespaceElement @namespace);
		void Execute(IMemberElement method);
		void Execute(TestMethod method);
		void Execute(TestMethodCollection methods);
		void Debug();
		void Debug(IProjectElement project);
		void Debug(ITypeElement type);
		void Debug(INamespaceElement @namespace);
		void Debug(IMemberElement method);
		void Debug(TestMethod method);
		void Debug(TestMethodCollection methods);
		void AbortTestRun();
		ContextMenuItem CreateContextMenuItem();
		TestMethodCollection Tests { get; }
		TestServiceState ServiceState { get; }
		event TestEmptyHandler CollectingTestsStarted;
		event TestEmptyHandler CollectingTestsFinished;
		event TestEmptyHandler ExecuteTestsStarted;
		event TestEmptyHandler ExecuteTestsFinished;
		event TestEmptyHandler TestsCleared;
		event TestsHandler TestsAdded;
		event TestsHandler TestsRemoved;
		event TestsHandler TestsReset;
		event TestHandler TestUpdated;
		event TestsHandler TestsExecuted;
		event TextOutputHandler ConsoleTextOutput;
		event TextOutputHandler ErrorTextOutput;
		event TestExecuteProgressChangedHandler TestExecuteProgressChanged;
	}
}
