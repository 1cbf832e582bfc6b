/*
 * Describes one unit test method and collects the results of its runs. It is built either from
 * source model elements (member, fixture type, project) or, through FromNativeTestMethod, from a
 * test that a runner reports by name. When the runner's test can't be mapped to a non-generic
 * fixture in the project, the name string is parsed instead by TestMethodDynamic. Fixture names
 * use reflection form: "+" between nested types and "`N" after generic names. Results are stored
 * as clones in a lazily created list, from which Status and the step counts are derived.
 */
using System;
using System.Text;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core.Testing
{
	/// <summary>
	/// Serializable, but the two SourceRange fields are marked NonSerialized, so NameRange and
	/// FixtureNameRange come back as default values after deserialization.
	/// </summary>
	[Serializable]
	public class TestMethod
	{
		/// <summary>
		/// If member, provider or fixture is null the constructor returns at once and every field
		/// keeps its default; TestMethodDynamic relies on this by passing all nulls and filling the
		/// fields through the protected setters.
		/// </summary>
		public TestMethod(IMemberElement member, UnitTestProvider provider, ITypeElement fixture, string file, string category,   string description)
		{
			if (member == null || provider == null || fixture == null)
				return;
			_FixtureNameRange = (SourceRange)fixture.FirstNameRange;
			if (member.FirstFile != null)
				_MethodFile = member.FirstFile.Name;
			// An explicit file wins. Otherwise the method's own file is used only if the fixture
			// lists it among its files, as when a class spans several files. Failing that, the
			// fixture's first file is used.
			if(! string.IsNullOrEmpty(file))
				_File = file;
			else if (fixture.FirstFile != null)
			{
				if (!string.IsNullOrEmpty(_MethodFile))
				{
					for (int i = 0; i < fixture.Files.Count; i++)
					{
						if (fixture.Files[i].Name == _MethodFile)
						{
							_File = _MethodFile;
							break;
						}
					}
				}
				if (string.IsNullOrEmpty(_File))
					_File = fixture.FirstFile.Name;
			}
			// Must run before GetFullNameExcludeNamespace and before FixtureFullName is read on
			// the next lines, because both depend on _NamespaceFullName.
			SetNamespace(fixture);
			_FormatedName = member.Name;
			_FixtureReflectionFullName = GetFullNameExcludeNamespace(fixture);
			_FixtureDXFullName = fixture.FullName;
			// For example, namespace "A", fixture "Outer+Inner" and method "Test" give
			// "A.Outer+Inner.Test".
			_FullName = string.Format("{0}.{1}", FixtureFullName, _FormatedName);
			_ProjectName = string.Empty;
			// The fixture's project is preferred over the member's; ProjectLocation is given the
			// same full name as ProjectName.
			IProjectElement p = fixture.Project;
			if (p == null)
				p = member.Project;
			if (p != null)
			{
				_ProjectName = p.FullName;
				_ProjectLocation = p.FullName;
			}
			if (member.NameRanges != null && member.NameRanges.Count > 0)
				_NameRange = (SourceRange)member.NameRanges[0];
			// Parameter types come from the declaration here; ParamValues, which also rewrites the
			// name, is assigned only later by callers such as FromNativeTestMethod.
			SetParametersTypes(member);
			_Provider = provider;
			_Category = category;
			_Description = description;
		}
		/// <summary>
		/// Takes parameter types as given strings, for tests that have no method element to read
		/// them from.
		/// </summary>
		protected void SetParametersTypes(string[] paramTypes)
		{
			_ParamTypes = paramTypes;
		}
		private void SetNamespace(ITypeElement type)
		{
			// The nearest enclosing namespace is used; with none, _NamespaceFullName stays null
			// and FixtureFullName is not prefixed.
			INamespaceElement ns = type.GetParent(LanguageElementType.Namespace) as INamespaceElement;
			if (ns == null)
				return;
			_NamespaceFullName = ns.FullName;
		}
		private bool HasNamespace()
		{
			return !string.IsNullOrEmpty(_NamespaceFullName);
		}
		/// <summary>
		/// Takes the full name from GetFullName and strips the namespace plus its dot, so
		/// "A.Outer+Inner" with namespace "A" becomes "Outer+Inner". Throws if the full name does
		/// not start with the namespace.
		/// </summary>
		private string GetFullNameExcludeNamespace(IElement element)
		{
			string result = GetFullName(element);
			if (string.IsNullOrEmpty(result))
				return string.Empty;
			if (!HasNamespace())
				return result;
			if (!result.StartsWith(_NamespaceFullName))
				throw new Exception(string.Format("{0} doesn't contains {1}", result, _NamespaceFullName));
			result = result.Remove(0, _NamespaceFullName.Length + 1);
			return result;
		}
		/// <summary>
		/// Only a method with at least one parameter sets _ParamTypes; otherwise it stays null, and
		/// EqualsTo then skips the type check. Parameters whose type name comes out empty are
		/// skipped, so the array can be shorter than the parameter list.
		/// </summary>
		private void SetParametersTypes(IMemberElement member)
		{
			if (member == null)
				return;
			IMethodElement me = member as IMethodElement;
			if (me == null || me.Parameters == null || me.Parameters.Count == 0)
				return;
			List<string> list = new List<string>();
			string type;
			foreach (IParameterElement pe in me.Parameters)
			{
				if (pe.Type == null)
					continue;
				type = GetTypeName(pe.Type);
				if (string.IsNullOrEmpty(type))
					continue;
				list.Add(type);
			}
			_ParamTypes = list.ToArray();
		}
		/// <summary>
		/// Array layers are peeled off and each later layer is placed in front: a rank-2 layer then
		/// a rank-1 layer give "[][,]", and the element type's declared full name is put in front
		/// of that. An unresolved declaration leaves only the bracket text, or an empty string for
		/// a non-array type.
		/// </summary>
		private string GetTypeName(ITypeReferenceExpression type)
		{
			string result = string.Empty;
			while (type != null && type.IsArrayType)
			{
				result = string.Format("[{0}]{1}", new string(',', type.Rank - 1), result);
				type = type.BaseType;
			}
			if (type != null)
			{
				IElement el = type.GetDeclaration();
				if (el != null)
					result = el.FullName + result;
			}
			return result;
		}
		/// <summary>
		/// Walks up the parents while they are types or members (or namespaces unless excluded),
		/// putting separator and name in front each time. For namespace A, generic Outer&lt;T&gt;,
		/// nested Inner and method M the steps are ".M", "+Inner.M", ".Outer`1+Inner.M",
		/// ".A.Outer`1+Inner.M".
		/// </summary>
		private static string GetFullName(IElement element, bool excludeNamespace)
		{
			IElement original = element;
			string fullName = string.Empty;
			while (element != null &&
				(element is ITypeElement ||
				element is IMemberElement ||
				(!excludeNamespace && element is INamespaceElement)))
			{
				string seporator = element is ITypeElement && element.Parent is ITypeElement ? "+" : ".";
				ITypeElement te = element as ITypeElement;
				if (te != null && te.IsGeneric && te.TypeParameters != null)
				{
					fullName = string.Format("{0}{1}`{2}{3}",
					                         seporator,
					                         SourceModelUtils.CleanUpName(element.Name),
					                         te.TypeParameters.Count,
					                         fullName);
				}
				else
				{
					fullName = seporator + SourceModelUtils.CleanUpName(element.Name) + fullName;
				}
				element = element.Parent;
			}
			bool isLanguageElement = original is LanguageElement;
			// With a project root namespace the leading "." serves as its joiner; otherwise the
			// leading separator is removed, giving "A.Outer`1+Inner.M".
			if (!string.IsNullOrEmpty(fullName))
			{
				if (!excludeNamespace && isLanguageElement &&
				    original.Project != null   && !string.IsNullOrEmpty(original.Project.RootNamespace))
									fullName = original.Project.RootNamespace + fullName;
				else
					fullName = fullName.Remove(0,1);
			}
			return fullName;
		}
		/// <summary>
		/// True only for exactly one result, with status Ignored and no children. SetResult
		/// replaces such a result and Reset keeps it.
		/// </summary>
		private bool IsDefaultIgnored()
		{
			if (_TestResults == null)
				return false;
			if (_TestResults.Count != 1)
				return false;
			TestResult result = _TestResults[0];
			if (result.Status != TestStatus.Ignored)
				return false;
			return result.Children == null || result.Children.Length == 0;
		}
		/// <summary>
		/// These protected setters let TestMethodDynamic fill fields that the base constructor left
		/// empty.
		/// </summary>
		protected internal void SetProvider(UnitTestProvider provider)
		{
			_Provider = provider;
		}
		protected internal void SetFixtureFullName(string fullName)
		{
			_FixtureReflectionFullName = fullName;
		}
		protected internal void SetNativeName(string fullName)
		{
			_NativeName = fullName;
		}
		protected internal void SetNativeKey(string key)
		{
			_NativeKey = key;
		}
		protected internal void SetNamespaceFullName(string fullName)
		{
			_NamespaceFullName = fullName;
		}
		protected internal void SetFullName(string fullName)
		{
			_FullName = fullName;
		}
		protected internal void SetFormatedName(string formatedName)
		{
			_FormatedName = formatedName;
		}
		protected internal void SetFixtureNameRange(SourceRange nameRange)
		{
			_FixtureNameRange = nameRange;
		}
		public override string ToString()
		{
			return this.Description;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetProjectName(string name)
		{
			if (string.IsNullOrEmpty(name))
				return;
			_ProjectName = name;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetProjectLocation(string location)
		{
			if (string.IsNullOrEmpty(location))
				return;
			_ProjectLocation = location;
		}
		public static string GetFullName(IElement element)
		{
			return GetFullName(element, false);
		}
		/// <summary>
		/// Stores result.Clone() rather than the instance passed in. The default-ignored check runs
		/// before the add, so a lone placeholder Ignored result is dropped once a real one arrives.
		/// </summary>
		public void SetResult(TestResult result)
		{
			if (result == null)
				return;
			if(_TestResults == null)
				_TestResults = new List<TestResult>();
			if (IsDefaultIgnored())
				_TestResults.Clear();
			_TestResults.Add(result.Clone());
		}
		public void SetResults(TestResult[] results)
		{
			if (results == null || results.Length == 0)
				return;
			foreach (TestResult result in results)
				SetResult(result);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetFile(string file)
		{
			_File = file;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetMethodFile(string file)
		{
			_MethodFile = file;
		}
		/// <summary>
		/// The object casts test for null without calling this operator again; a null right side
		/// reaches Equals(TestMethod), which returns false.
		/// </summary>
		public static bool operator ==(TestMethod left, TestMethod right)
		{
			if ((object) left == null)
				return (object) right == null;
			return left.Equals(right);
		}
		public static bool operator !=(TestMethod left, TestMethod right)
		{
			return !(left == right);
		}
		/// <summary>
		/// Objects of any other type fall back to base.Equals.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is TestMethod)
				return Equals((TestMethod)obj);
			return base.Equals(obj);
		}
		/// <summary>
		/// Name, fixture name, file and name range must all match. Native keys are compared only
		/// when both sides have one, so a test without a key can equal one with a key.
		/// </summary>
		public bool Equals(TestMethod obj)
		{
			if (obj == null)
				return false;
			if (string.Compare(Name, obj.Name) != 0)
				return false;
			if (string.Compare(FixtureFullName, obj.FixtureFullName) != 0)
				return false;
			if (string.Compare(File, obj.File) != 0)
				return false;
			if (NameRange != obj.NameRange)
				return false;
			if (!string.IsNullOrEmpty(NativeKey) && !string.IsNullOrEmpty(obj.NativeKey) &&
				string.Compare(NativeKey, obj.NativeKey) != 0)
				return false;
			return true;
		}
		public override int GetHashCode()
		{
			// The hash code is built from the name, fixture name and file that Equals compares, so
			// equal tests hash alike in a dictionary or hash set.
			unchecked
			{
				int hash = Name == null ? 0 : Name.GetHashCode();
				hash = hash * 31 + (FixtureFullName == null ? 0 : FixtureFullName.GetHashCode());
				hash = hash * 31 + (File == null ? 0 : File.GetHashCode());
				return hash;
			}
		}
		/// <summary>
		/// Returns null without a provider or a matching project. For "Ns.Outer+Inner.Test(1)" the
		/// text before "(" is split at its last dot: "Ns.Outer.Inner" is looked up as the fixture
		/// and "Test" as its member. The fixture is found without "+", but FixtureFullName keeps it
		/// in reflection form.
		/// </summary>
		public static TestMethod FromNativeTestMethod(NativeTestMethod test, UnitTestProvider provider, string projectName)
		{
			if (provider == null)
				return null;
			ProjectElement project = SolriNex.Source.ActiveSolution.GetProjectByFullName(projectName);
			if (project == null)
				return null;
			if(test.ForceDinamic)
				return new TestMethodDynamic(test, projectName, provider);
			int index = test.FullName.IndexOf('(');
			string s = index <= 0 ? test.FullName : test.FullName.Substring(0,index);
			index = s.LastIndexOf('.');
			IMemberElement member = null;
			ITypeElement type = null;
			if (index > 0)
			{
				string fix = s.Substring(0,index).Replace("+",".");
				type = project.FindElementByFullName(fix) as ITypeElement;
				if (type != null)
				{
					// Generic fixtures are never mapped to source elements, so they end up as
					// dynamic tests.
					if(type.IsGeneric)
						type = null;
					else
						member = type.FindMember(s.Substring(index + 1));
				}				
			}
			// As a fallback the whole name is looked up as a member, and its parent type is taken
			// as the fixture.
			if (member == null)
				member = project.FindElementByFullName(s) as IMemberElement;
			if (member != null)
			{
				if (type == null)
					type = member.Parent as ITypeElement;
				// Setting ParamValues in the initializer appends the runner's parameter values to
				// the formatted name.
				if (type != null && ! type.IsGeneric)
					return new TestMethod(member, provider, type, string.Empty, test.Category, test.Description)
					       	{ParamValues = test.Parameters, NativeName = test.FullName, NativeKey = test.NativeKey};
			}
			return new TestMethodDynamic(test, projectName, provider);
		}
		/// <summary>
		/// NativeName falls back to FullName when no runner name was recorded.
		/// </summary>
		public NativeTestMethod ToNativeTestMethod()
		{
			return new NativeTestMethod(NativeName, ParamValues, ParamTypes)
			       	{Description = Description, Category = Category, NativeKey = _NativeKey};
		}
		/// <summary>
		/// A lone default-ignored result survives a reset; in every other case the results are
		/// cleared and the list is set to null.
		/// </summary>
		public void Reset()
		{
			if (_TestResults != null)
			{
				if (IsDefaultIgnored())
					return;
				_TestResults.Clear();
			}
			_TestResults = null;
		}
		/// <summary>
		/// With no results, a single step is counted if Status shares any bit with key; otherwise
		/// the count is summed over the results.
		/// </summary>
		public int GetStepsCount(TestStatus key)
		{
			if(TestResults == null || TestResults.Length == 0)
			{
				if((Status & key) != 0)
					return 1;
				return 0;
			}
			int count = 0;
			foreach (TestResult result in TestResults)
				count += result.GetStepsCount(key);
			return count;
		}
		/// <summary>
		/// Counts are added into the caller's array and never zeroed here, so the caller must start
		/// from zeros. Arrays of different lengths are ignored.
		/// </summary>
		public void GetStepsCounts(TestStatus[] keys, int[] counts)
		{
			if (keys == null || keys.Length == 0 ||
				counts == null || counts.Length != keys.Length)
				return;
			if (TestResults == null || TestResults.Length == 0)
			{
				TestStatus status = Status;
				for (int i = 0; i < keys.Length; i++)
					if ((keys[i] & status) != 0)
						counts[i]++;
				return;
			}
			foreach (TestResult result in TestResults)
				result.GetStepsCounts(keys, counts);
		}
		/// <summary>
		/// Name and project must match. If both sides have native keys, the keys alone decide.
		/// Otherwise parameter types and values are compared only when this side has them.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool EqualsTo(NativeTestMethod test, string project)
		{
			if (test == null)
				return false;
			if (string.Compare(NativeName, test.FullName) != 0)
				return false;
			if (ProjectName != project)
				return false;
			// A match has side effects: any non-empty description and category are copied from the
			// runner's test.
			if(! string.IsNullOrEmpty(_NativeKey) && ! string.IsNullOrEmpty(test.NativeKey))
			{
				if (string.Compare(_NativeKey, test.NativeKey) == 0)
				{
					if(! string.IsNullOrEmpty(test.Description))
						_Description = test.Description;
					if(! string.IsNullOrEmpty(test.Category))
						_Category = test.Category;
					return true;
				}
				return false;
			}
			if (ParamTypes != null)
			{
				if (test.ParametersTypes == null || ParamTypes.Length != test.ParametersTypes.Length)
					return false;
				for (int i = 0; i < ParamTypes.Length; i++)
					if (ParamTypes[i] != test.ParametersTypes[i])
						return false;
			}

			if (ParamValues != null)
			{
				if (test.Parameters == null || ParamValues.Length != test.Parameters.Length)
					return false;
				for (int i = 0; i < ParamValues.Length; i++)
					if (string.Compare(ParamValues[i], test.Parameters[i])!= 0)
						return false;
			}
			if(! string.IsNullOrEmpty(test.Description))
				_Description = test.Description;
			if(! string.IsNullOrEmpty(test.Category))
				_Category = test.Category;
			// The runner's key is adopted even when it is empty.
			_NativeKey = test.NativeKey;
			return true;
		}
		public void SetChanged()
		{
			if (_TestResults == null || _TestResults.Count == 0)
				return;
			foreach (TestResult result in _TestResults)
				result.SetChanged();
		}
		/// <summary>
		/// With "Test(1)" and params {"a ", " b"} the result is "Test(a, b)"; the old parenthesised
		/// part is cut first, so repeated calls don't stack arguments. With no params the name is
		/// returned unchanged.
		/// </summary>
		public static string CalculateFormatedName(string formatedName, string[] @params)
		{
			if (@params == null || @params.Length == 0)
				return formatedName;
			int index = formatedName.IndexOf('(');
			if (index > 0)
				formatedName = formatedName.Substring(0, index);
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < @params.Length; i++)
			{
				sb.Append(@params[i].Trim());
				if (i < @params.Length - 1)
					sb.Append(", ");
			}
			return string.Format("{0}({1})", formatedName, sb);
		}
		public UnitTestProvider Provider
		{
			get { return _Provider; }
			set { _Provider = value; }
		}
		public string Description
		{
			// Falls back to Name, so ToString never shows an empty description while a name
			// exists.
			get
			{
				if (string.IsNullOrEmpty(_Description))
					return this.Name;
				return _Description;
			}
			set { _Description = value; }
		}
		public string Category
		{
			get	{ return _Category; }
			set	{ _Category = value; }
		}
		/// <summary>
		/// Computed from the stored results on every read.
		/// </summary>
		public TestStatus Status
		{
			get	{ return TestResult.GetStatus(_TestResults); }
		}
		[DisplayName("Project")]
		public string ProjectName
		{
			get { return _ProjectName; }
		}
		[DisplayName("Project location")]
		public string ProjectLocation
		{
			get { return _ProjectLocation; }
		}
		public string ProviderName
		{
			get
			{
				if (Provider == null)
					return string.Empty;
				return Provider.DisplayName;
			}
		}
		public string FullName
		{ get { return _FullName; } }
		public string NativeName
		{
			get
			{
				if (string.IsNullOrEmpty(_NativeName))
					return FullName;
				return _NativeName;
			}
			set { _NativeName = value; }
		}
		public string NativeKey
		{
			get { return _NativeKey; }
			set { _NativeKey = value; }
		}
		public SourceRange NameRange
		{ get { return _NameRange; } }
		public SourceRange FixtureNameRange
		{ get { return _FixtureNameRange; } }
		public string File
		{ get { return _File; } }
		public string MethodFile
		{ get { return _MethodFile; } }
		public string Name
		{ get { return _FormatedName; } }
		/// <summary>
		/// Joins the namespace and the reflection-form fixture name, e.g. "A" and "Outer+Inner"
		/// give "A.Outer+Inner".
		/// </summary>
		public string FixtureFullName
		{
			get
			{
				if (HasNamespace())
					return string.Format("{0}.{1}", _NamespaceFullName, _FixtureReflectionFullName);
				return _FixtureReflectionFullName;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string FixtureDXFullName
		{
			get { return _FixtureDXFullName; }
		}
		/// <summary>
		/// Returns a new array on each call, or null before any result is set; changing the array
		/// does not affect the stored list.
		/// </summary>
		public TestResult[] TestResults
		{
			get
			{
				if (_TestResults == null)
					return null;
				return _TestResults.ToArray();
			}
		}
		/// <summary>
		/// Searched anew by project name on every read.
		/// </summary>
		public string ProjectAssembly
		{
			get	{
				return AssemblySearcher.FindByProjectName(ProjectName);
			}
		}
		public string[] ParamTypes
		{ get { return _ParamTypes; } }
		public string[] ParamValues
		{
			get { return _ParamValues; }
			// Also rewrites the formatted name through CalculateFormatedName; setting null or
			// empty values leaves the name as it is.
			set
			{
				_ParamValues = value;
				_FormatedName = CalculateFormatedName(_FormatedName, value);
			}
		}
		public string NamespaceFullName
		{
			get
			{
				if (HasNamespace())
					return _NamespaceFullName;
				return string.Empty;
			}
		}
		[NonSerialized]
		private SourceRange _NameRange;
		[NonSerialized]
		private SourceRange _FixtureNameRange;
		private string _FullName;
		private string _NativeName;
		private string _FormatedName;
		private string _File;
		private string _MethodFile;
		private string _Category;
		private string _Description;
		private string _ProjectName;
		private string _ProjectLocation;
		private string _FixtureReflectionFullName;
		private string _FixtureDXFullName;
		private string _NamespaceFullName;
		private string[] _ParamTypes;
		private string[] _ParamValues;
		private string _NativeKey;
		private UnitTestProvider _Provider;
		private List<TestResult> _TestResults;
		public virtual bool IsDynamic { get { return false; } }
	}

	/// <summary>
	/// A test built only from the runner's name string, used when no non-generic fixture can be
	/// found in the source model.
	/// </summary>
	public class TestMethodDynamic : TestMethod
	{
		public TestMethodDynamic(NativeTestMethod nativeMethod, string projectName, UnitTestProvider provider)
			: base(null, null, null, null, null,  null)
		{
			// Any missing argument leaves every field at the defaults set by the base constructor.
			if (nativeMethod == null || string.IsNullOrEmpty(projectName) || provider == null)
				return;
			SetProjectName(projectName);
			SetProvider(provider);
			SetNativeName(nativeMethod.FullName);
			NativeKey = nativeMethod.NativeKey;
			Description = nativeMethod.Description;
			Category = nativeMethod.Category;
			string val = nativeMethod.FullName;
			// FullName keeps the raw runner name, generic brackets and arguments included.
			SetFullName(val);
			// For "Ns.Box[System.Int32].Check(5)" the bracketed text is dropped, giving
			// "Ns.Box.Check(5)". The fixture type is then "Ns.Box", the method "Check", the
			// fixture "Box" and the namespace "Ns".
			val = RemoveGenericSymbols(nativeMethod.FullName);
			int index = val.IndexOf('(');
			string s = index <= 0 ? val : val.Substring(0,index);
			string type = string.Empty;
			index = s.LastIndexOf('.');
			if (index > -1)
			{
				type = s.Substring(0,index);
				string method = s.Substring(index + 1, s.Length - index - 1);
				SetFormatedName(method);
			}
			else
				SetFormatedName(s);
			// With no dot in the type the whole type becomes the fixture and the namespace stays
			// empty.
			string fixture = type;
			index = type.LastIndexOf('.');
			if (index > -1)
				fixture = type.Substring(index + 1, type.Length - index - 1);
			
			string ns = string.Empty;
			if (index > -1 && !string.IsNullOrEmpty(fixture))
				ns = type.Remove(index);

			ProjectElement project = SolriNex.Source.ActiveSolution.GetProjectByFullName(projectName);
			ITypeElement fixtureElement = null;
			// When the fixture is found in the project, its first file and name range supply File,
			// MethodFile and FixtureNameRange.
			if (project != null && !string.IsNullOrEmpty(type))
			{
				fixtureElement = project.FindElementByFullName(type) as ITypeElement;
				if (fixtureElement != null)
				{
					SetFixtureNameRange((SourceRange)fixtureElement.FirstNameRange);
					SetMethodFile(fixtureElement.FirstFile.Name);
					SetFile(fixtureElement.FirstFile.Name);
				}
			}
			SetFixtureFullName(fixture);
			SetNamespaceFullName(ns);
			// Set after SetFormatedName, so the parameter values are appended to the method name.
			ParamValues = nativeMethod.Parameters;
			SetParametersTypes(nativeMethod.ParametersTypes);
		}
		/// <summary>
		/// A depth counter drops the brackets and everything between them, nested pairs included:
		/// "A[B[C]]D" gives "AD".
		/// </summary>
		private string RemoveGenericSymbols(string text)
		{
			if (string.IsNullOrEmpty(text))
				return text;
			int br = 0;
			string result = string.Empty;
			foreach (char ch in text)
			{
				if (ch == '[')
					br++;
				else if (ch == ']')
					br--;
				else if (br == 0)
					result += ch;
			}
			return result;
		}
		public override bool IsDynamic
		{	get	{ return true; } }
	}
	/// <summary>
	/// Adds no members and is built exactly like TestMethod; it differs only in its type.
	/// </summary>
	public class TestMethodCandidate : TestMethod
	{
		public TestMethodCandidate(IMemberElement member, UnitTestProvider provider, ITypeElement fixture, string file, string category,   string description)
			: base(member, provider, fixture, file, category, description)
		{
		}
	}
}
