/*
 * Lets a testing-framework integration answer questions through events: whether a project is
 * supported, whether a type is a fixture, whether a member is a test, whether tests can run, and
 * where the framework is. Each query builds an event-args object, raises the event, and reads the
 * answer back from the args, so with no subscriber the args' initial value stands. Flag properties
 * filter which methods can be tests at all. UnitTestService passes every IUnitTestServiceEngine
 * member on to one static engine; it asks the loader for the service when no engine is set, and
 * while none exists it does nothing or returns null or Pending.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Messages;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Plugins;

namespace DevExpress.SolriNex.Core.Testing {
  public class UnitTestProvider : ProviderBase {
    bool _SupportsInstanceMethodsOnly;
    bool _SupportsVisibleMethodsOnly;
    bool _SupportsTestsFromBaseTypes;
    bool _SupportsTestsFromReferencedBaseTypes;
    bool _Need4FW;
    Assembly _CallingAssembly;
    LanguageElementType[] _MemberTypes;
    /// <summary>
    /// CheckCanExecute returns false while this is null.
    /// </summary>
    public ExecuteHandler ExecuteTestsHandler;
    public delegate void IsProjectSupportedEventHandler(object sender, IsProjectSupportedEventArgs ea);
    public delegate void IsTestFixtureEventHandler(object sender, IsTestFixtureEventArgs ea);
    public delegate void CheckTestMethodEventHandler(object sender, AddTestMethodEventArgs ea);
    public delegate bool CanExecuteHandler(CanExecuteEventArgs args);
    public delegate string FindFrameworkPathHandler();
    public delegate void SolutionDataFormedEventHandler(object sender, SolutionDataFormedEventArgs ea);
    public event IsProjectSupportedEventHandler IsProjectSupported;
    public event IsTestFixtureEventHandler IsTestFixture;
    public event CheckTestMethodEventHandler CheckTestMethod;
    public event CanExecuteHandler CanExecute;
    public event FindFrameworkPathHandler FindFrameworkPath;
    public event SolutionDataFormedEventHandler SolutionDataFormed;
    void OnIsProjectSupported(IsProjectSupportedEventArgs ea) { if (IsProjectSupported != null) IsProjectSupported(this, ea); }
    void OnIsTestFixture(IsTestFixtureEventArgs ea) { if (IsTestFixture != null) IsTestFixture(this, ea);}
    /// <summary>
    /// Returns whether a CheckTestMethod handler marked the member as a test, whether or not it
    /// ended up in result; result must be non-null in that case.
    /// </summary>
    public bool AddTestMethodIfPossible(IMemberElement method, ITypeElement fixture, ISourceFile file, TestMethodCollection result, SourceTreeResolver resolver) {
      // A null file passes a null file name through to the args and the created test.
      string fileName = file == null ? null : file.Name;
      AddTestMethodEventArgs args = new AddTestMethodEventArgs(method, fixture, fileName, resolver);
      OnAddTestMethod(args);
      if (args.IsTestMethod) {
        // Row tests supplied by a handler are added as given, in place of a single entry for the
        // method.
        if (args.RowTests != null)
          result.AddRange(args.RowTests);
        else {
          // A handler that marks the method as a candidate gets a TestMethodCandidate; otherwise
          // it gets a plain TestMethod, both built with the provider, fixture, file name, category
          // and description.
          TestMethod m = args.IsCandidateTestMethod ?
            new TestMethodCandidate(args.Method, this, fixture, fileName, args.Category, args.Description) :
            new TestMethod(args.Method, this, fixture, fileName, args.Category, args.Description);
          // When both flags are set, the Failed result is applied after the Ignored one.
          if (args.IsIgnored)
            m.SetResult(new TestResult(TestStatus.Ignored));
          if (args.IsFailed)
            m.SetResult(new TestResult(TestStatus.Failed));
          result.Add(m);
        }
      }
      return args.IsTestMethod;
    }
    public bool SupportsProject(IProjectElement project) {
      IsProjectSupportedEventArgs args = new IsProjectSupportedEventArgs(project);
      OnIsProjectSupported(args);
      return args.Supported;
    }
    /// <summary>
    /// A null type or resolver answers false without raising IsTestFixture.
    /// </summary>
    public bool TypeIsTestFixture(ITypeElement type, SourceTreeResolver resolver) {
      if (type == null || resolver == null)
        return false;
      IsTestFixtureEventArgs args = new IsTestFixtureEventArgs(type, resolver);
      OnIsTestFixture(args);
      return args.TypeIsTestFixture;
    }
    /// <summary>
    /// Needs both a CanExecute subscriber and ExecuteTestsHandler; with several subscribers, a
    /// multicast call returns only the last handler's value.
    /// </summary>
    public bool CheckCanExecute(string frameworkPath) {
      if (CanExecute == null || ExecuteTestsHandler == null)
        return false;
      return CanExecute(new CanExecuteEventArgs(frameworkPath));
    }
    /// <summary>
    /// Checks run in order: visibility (only public or internal pass when the visible-only flag is
    /// set), abstract, then constructor, destructor or main procedure, then static when the
    /// instance-only flag is set. For example, a private static method with both flags false
    /// qualifies.
    /// </summary>
    public bool QualifiesAsTestMethod(IMemberElement method) {
      if (method == null) return false;
      if (SupportsVisibleMethodsOnly && method.Visibility != MemberVisibility.Public && method.Visibility != MemberVisibility.Internal)
        return false;
      if (method.IsAbstract)
        return false;
      IMethodElement m = method as IMethodElement;
      if (m != null)
        if (m.IsConstructor || m.IsDestructor || m.IsMainProcedure())
          return false;
      if (SupportsInstanceMethodsOnly && method.IsStatic)
        return false;
      return true;
    }
    /// <summary>
    /// Null when no handler supplies the path.
    /// </summary>
    public string GetFrameworkPath() {
      if (FindFrameworkPath == null)
        return null;
      return FindFrameworkPath();
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void OnAddTestMethod(AddTestMethodEventArgs ea) { if (CheckTestMethod != null) CheckTestMethod(this, ea); }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void OnSolutionDataFormed(SolutionData data) {
      // Nothing is raised for null data or when nobody listens.
      if (data == null || SolutionDataFormed == null) return;
      SolutionDataFormedEventArgs args = new SolutionDataFormedEventArgs(data);
      SolutionDataFormed(this, args);
    }
    protected internal override string ExtensionCategory { get { return "UnitTestProvider"; } }
    /// <summary>
    /// Accepts every language ID.
    /// </summary>
    public override bool IsLanguageSupported(string languageID) {
      return true;
    }
    /// <summary>
    /// Empty string when no calling assembly is set, whereas AssemlyLocation below returns null in
    /// the same case.
    /// </summary>
    public string AssemblyFullName { get { if (_CallingAssembly == null) return string.Empty; return _CallingAssembly.FullName; } }
    [Browsable(false)]
    public string AssemlyLocation { get { if (_CallingAssembly == null) return null; return _CallingAssembly.Location; } }
    /// <summary>
    /// DefaultValue only tells designers and serializers what counts as the default; the backing
    /// field itself starts false, and the same holds for the other flags marked true.
    /// </summary>
    [Category("Behavior"),DefaultValue(true),Description("Set to true if the testing framework you're supporting only recognizes public test methods.")]
    public bool SupportsVisibleMethodsOnly { 
      get { return _SupportsVisibleMethodsOnly; } 
      set { _SupportsVisibleMethodsOnly = value; } 
    }
    [ Category("Behavior"),DefaultValue(true),Description("Set to true if the testing framework you're supporting only recognizes instance test methods (in other words not static, not shared).")]
    public bool SupportsInstanceMethodsOnly { 
      get { return _SupportsInstanceMethodsOnly; } 
      set { _SupportsInstanceMethodsOnly = value; } 
    }
    [Category("Behavior"), DefaultValue(true), Description("Set to true if the testing framework you're supporting searching test methods in base types.")]
    public bool SupportsTestsFromBaseTypes {
      get { return _SupportsTestsFromBaseTypes; }
      set { _SupportsTestsFromBaseTypes = value; }
    }
    [Category("Behavior"), DefaultValue(false), Description("Set to true if the test provider needed 4 .Net Framework")]
    public bool Need4Framework {
      get { return _Need4FW; }
      set { _Need4FW = value; }
    }
    [Category("Behavior"), DefaultValue(true), Description("Set to true if the testing framework you're supporting searching test methods in base types from referenced assemblies.")]
    public bool SupportsTestsFromReferencedBaseTypes {
      get { return _SupportsTestsFromReferencedBaseTypes; }
      set { _SupportsTestsFromReferencedBaseTypes = value; }
    }
    /// <summary>
    /// Null unless assigned, since no default is declared.
    /// </summary>
    [Category("Behavior"), Description("Set types of Language Elements used to filter class members")]
    public LanguageElementType[] MemberTypes {
      get { return _MemberTypes; }
      set { _MemberTypes = value; }
    }
  }
  /// <summary>
  /// Forwards every IUnitTestServiceEngine member to the static Engine, so all instances share one
  /// engine.
  /// </summary>
  class UnitTestService : Service, IUnitTestServiceEngine {
    static IUnitTestServiceEngine _Engine;
    internal UnitTestService() {
    }
    protected internal override String Name { get { return "UnitTestService"; } }
    /// <summary>
    /// Reading Engine while it is null asks the loader for the service and logs an error on
    /// failure; it then returns whatever _Engine holds, which can still be null, so every caller
    /// checks.
    /// </summary>
    internal static IUnitTestServiceEngine Engine {
      get {
        if (_Engine == null) {
          DemandResult demandResult = SolriNex.LoaderEngine.DemandService("UnitTestService");
          // DemandResult is tested as flags: any result containing all of the Failed bits counts
          // as a failure.
          if (((int)demandResult & (int)DemandResult.Failed) == (int)DemandResult.Failed)
            Log.SendErrorWithStackTrace("Attempt to demand UnitTestService has failed.");
        }
        return _Engine;
      }
      set {
        // An engine can be set only once; assigning null clears it, and a new engine can then be
        // set.
        if (_Engine != null && value != null)
          throw new InvalidOperationException("UnitTestService.Engine is already set.");
        _Engine = value;
      }
    }

    #region IUnitTestServiceEngine Members

    public void Execute() {
      if (Engine != null) Engine.Execute();
    }

    public void Execute(IProjectElement project) {
      if (Engine != null) Engine.Execute(project);
    }

    public void Execute(ITypeElement type) {
      if (Engine != null) Engine.Execute(type);
    }

    public void Execute(INamespaceElement @namespace) {
      if (Engine != null) Engine.Execute(@namespace);
    }

    public void Execute(IMemberElement method) {
      if (Engine != null) Engine.Execute(method);
    }
 
    public void Execute(TestMethod method) {
      if (Engine != null) Engine.Execute(method);
    }

    public void Execute(TestMethodCollection methods) {
      if (Engine != null) Engine.Execute(methods);
    }

    public void Debug() {
      if (Engine != null) Engine.Debug();
    }

    public void Debug(IProjectElement project) {
      if (Engine != null) Engine.Debug(project);
    }

    public void Debug(ITypeElement type) {
      if (Engine != null) Engine.Debug(type);
    }

    public void Debug(INamespaceElement @namespace) {
      if (Engine != null) Engine.Debug(@namespace);
    }

    public void Debug(IMemberElement method) {
      if (Engine != null) Engine.Debug(method);
    }

    public void Debug(TestMethod method) {
      if (Engine != null) Engine.Debug(method);
    }

    public void Debug(TestMethodCollection methods) {
      if (Engine != null) Engine.Debug(methods);
    }

    public void AbortTestRun() {
      if (Engine != null) Engine.AbortTestRun();
    }

    /// <summary>
    /// Null while no engine is available.
    /// </summary>
    public TestMethodCollection Tests {
      get {
        if (Engine != null) return Engine.Tests;
        return null;
      }
    }

    /// <summary>
    /// Reports Pending while no engine is available.
    /// </summary>
    public TestServiceState ServiceState {
      get {
        if (Engine != null) return Engine.ServiceState;
        return TestServiceState.Pending;
      }
    }

    public ContextMenuItem CreateContextMenuItem() {
      if (Engine != null) return Engine.CreateContextMenuItem();
      return null;
    }

    /// <summary>
    /// A subscription made while no engine exists is dropped, not kept for later, so handlers
    /// attached too early never fire.
    /// </summary>
    public event TestEmptyHandler CollectingTestsStarted {
      add {
        if (Engine == null) return;
        Engine.CollectingTestsStarted += value;
      }
      remove {
        if (Engine == null) return;
        Engine.CollectingTestsStarted -= value;
      }
    }
    public event TestEmptyHandler CollectingTestsFinished {
      add {
        if (Engine == null) return;
        Engine.CollectingTestsFinished += value;
      }
      remove {
        if (Engine == null) return;
        Engine.CollectingTestsFinished -= value;
      }
    }

    #endregion

    #region IUnitTestServiceEngine Members


    /// <summary>
    /// Like the events above, each add or remove is ignored when no engine is available.
    /// </summary>
    public event TestEmptyHandler ExecuteTestsFinished {
      add { if (Engine != null) Engine.ExecuteTestsFinished += value; }
      remove { if (Engine != null) Engine.ExecuteTestsFinished -= value; }
    }

    public event TestEmptyHandler ExecuteTestsStarted {
      add { if (Engine != null) Engine.ExecuteTestsStarted += value; }
      remove { if (Engine != null) Engine.ExecuteTestsStarted -= value; }
    }

    public event TestEmptyHandler TestsCleared {
      add { if (Engine != null) Engine.TestsCleared += value; }
      remove { if (Engine != null) Engine.TestsCleared -= value; }
    }

    public event TestsHandler TestsAdded {
      add { if (Engine != null) Engine.TestsAdded += value; }
      remove { if (Engine != null) Engine.TestsAdded -= value; }
    }

    public event TestsHandler TestsRemoved {
      add { if (Engine != null) Engine.TestsRemoved += value; }
      remove { if (Engine != null) Engine.TestsRemoved -= value; }
    }

    public event TestsHandler TestsReset {
      add { if (Engine != null) Engine.TestsReset += value; }
      remove { if (Engine != null) Engine.TestsReset -= value; }
    }

    public event TestHandler TestUpdated {
      add { if (Engine != null) Engine.TestUpdated += value; }
      remove { if (Engine != null) Engine.TestUpdated -= value; }
    }

    public event TestsHandler TestsExecuted {
      add { if (Engine != null) Engine.TestsExecuted += value; }
      remove { if (Engine != null) Engine.TestsExecuted -= value; }
    }

    public event TextOutputHandler ConsoleTextOutput {
      add { if (Engine != null) Engine.ConsoleTextOutput += value; }
      remove { if (Engine != null) Engine.ConsoleTextOutput -= value; }
    }

    public event TextOutputHandler ErrorTextOutput {
      add { if (Engine != null) Engine.ErrorTextOutput += value; }
      remove { if (Engine != null) Engine.ErrorTextOutput -= value; }
    }

    public event TestExecuteProgressChangedHandler TestExecuteProgressChanged {
      add { if(Engine != null) Engine.TestExecuteProgressChanged += value; }
      remove { if(Engine != null) Engine.TestExecuteProgressChanged -= value; }
    }

    #endregion
  }
}
