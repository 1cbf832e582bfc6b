/*
 * Opens this test assembly with ScopeManager and compares what it reports against
 * System.Reflection.Metadata reading the same file. Each test opens scopes through the static
 * ScopeManager and checks tables, types, members, signatures, IL bodies and exception clauses. The
 * Sample type in Sample.cs supplies known members. The PEReader is created per test instance and
 * disposed afterwards. Other tests cover visibility options, reloading a changed file, resolving
 * assembly names and the ScopeOpened event.
 */
using System;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.IO;
using System.Linq;
using System.Reflection.Metadata;
using System.Reflection.Metadata.Ecma335;
using System.Reflection.PortableExecutable;
using DevExpress.ZenmeRix.MetaData;
using Xunit;

namespace DevExpressZenmeRix.Tests {
	// Reads this test assembly with 007's reader and checks it against System.Reflection.Metadata.
	public class MetaDataTests : IDisposable {
		/// <summary>
		/// The test assembly's own file, read by both ScopeManager and the PEReader.
		/// </summary>
		static readonly string AssemblyPath = typeof(MetaDataTests).Assembly.Location;
		/// <summary>
		/// Metadata name of Sample&lt;T&gt;, with the `1 arity suffix that generic type names
		/// carry.
		/// </summary>
		const string SampleName = "DevExpressZenmeRix.Tests.Data.Sample`1";
		/// <summary>
		/// Loads internal and private members too, so member lists include Hidden and Secret.
		/// </summary>
		const ScopeOptions All = ScopeOptions.OpenLocal | ScopeOptions.LoadInternalElements | ScopeOptions.LoadPrivateElements;

		/// <summary>
		/// The PEReader owns the file stream and closes it in Dispose.
		/// </summary>
		readonly PEReader _PE = new PEReader(File.OpenRead(AssemblyPath));
		MetadataReader Reader { get { return _PE.GetMetadataReader(); } }

		public void Dispose() {
			_PE.Dispose();
		}

		/// <summary>
		/// Matches on the simple metadata name; Single throws unless exactly one type has it.
		/// </summary>
		TypeDefinition SampleDefinition() {
			return Reader.TypeDefinitions.Select(Reader.GetTypeDefinition).Single(t => Reader.GetString(t.Name) == "Sample`1");
		}

		[Fact]
		public void FromFileOpensTheAssemblyAndCachesTheScope() {
			IMetaDataScope scope = ScopeManager.FromFile(AssemblyPath);
			AssemblyDefinition assembly = Reader.GetAssemblyDefinition();
			Assert.Equal(Reader.GetString(assembly.Name), scope.Assembly.Name);
			Assert.Equal(assembly.Version, scope.Assembly.Version);
			Assert.Equal(Reader.GetGuid(Reader.GetModuleDefinition().Mvid), scope.Module.MVID);
			// A second FromFile on the same path returns the cached scope, not a new one.
			Assert.Same(scope, ScopeManager.FromFile(AssemblyPath));
		}

		[Fact]
		public void TablesHoldTheRowCountsOfEveryTable() {
			IMetaDataScope scope = ScopeManager.FromFile(AssemblyPath, All);
			// Expects 0x2D entries, including empty tables; each ID casts directly to SRM's
			// TableIndex, and a mismatch reports the ID in hex.
			Assert.Equal(0x2D, scope.Tables.Length);
			foreach (IMetaDataTable table in scope.Tables)
				Assert.True(Reader.GetTableRowCount((TableIndex)table.ID) == table.Rows.Length, "table 0x" + table.ID.ToString("x2"));
			// The TypeDef count includes the <Module> type, as SRM's count does.
			Assert.Equal(Reader.TypeDefinitions.Count, scope.GetTable(MetaDataTableType.TypeDef).Rows.Length);
		}

		[Fact]
		public void FindTypeGivesTheTypeWithItsMethodsFieldsAndBase() {
			ITypeInfo type = ScopeManager.FromFile(AssemblyPath, All).FindType(SampleName);
			TypeDefinition expected = SampleDefinition();
			Assert.Equal("DevExpressZenmeRix.Tests.Data", type.Namespace);
			// Compared as ordered sequences, so methods must come back in metadata order,
			// constructor included.
			Assert.Equal(expected.GetMethods().Select(m => Reader.GetString(Reader.GetMethodDefinition(m).Name)), type.Methods.Select(m => m.Name));
			Assert.Equal(new[] { "Value" }, type.Fields.Select(f => f.Name));
			// The base type is a reference into mscorlib, resolved through the runtime's directory.
			Assert.Equal("System.Object", type.BaseType.FullName);
			// IsGeneric follows from the single type parameter T.
			Assert.True(type.IsGeneric);
		}

		[Fact]
		public void OptionsChooseWhetherInternalAndPrivateMembersAreLoaded() {
			// 007's own library has no InternalsVisibleTo.
			string library = typeof(ScopeManager).Assembly.Location;
			// Opens ScopeManager's own assembly with the given options added to OpenLocal and
			// lists the names of ScopeManager's methods.
			Func<ScopeOptions, string[]> methods = options => ScopeManager.FromFile(library, ScopeOptions.OpenLocal | options)
				.FindType("DevExpress.ZenmeRix.MetaData.ScopeManager").Methods.Select(m => m.Name).ToArray();
			// With no options only public methods appear.
			string[] publicOnly = methods(ScopeOptions.None);
			Assert.Contains("FromFile", publicOnly);
			Assert.DoesNotContain("OnScopeClosed", publicOnly);
			Assert.DoesNotContain("AddScope", publicOnly);
			// Internal members need LoadInternalElements; private ones also need
			// LoadPrivateElements.
			string[] internals = methods(ScopeOptions.LoadInternalElements);
			Assert.Contains("OnScopeClosed", internals);
			Assert.DoesNotContain("AddScope", internals);
			Assert.Contains("AddScope", methods(ScopeOptions.LoadInternalElements | ScopeOptions.LoadPrivateElements));
			// An internal type is reported as invisible when internals are not loaded.
			Assert.True(ScopeManager.FromFile(library, ScopeOptions.OpenLocal).IsInvisibleType("DevExpress.ZenmeRix.Common.ArrayEx"));
		}

		[Fact]
		public void InternalsVisibleToKeepsInternalMembersAndNamesTheFriend() {
			// No Load*Elements option is given, yet internal Hidden still loads because the
			// assembly names a friend; private Secret does not.
			IMetaDataScope scope = ScopeManager.FromFile(AssemblyPath, ScopeOptions.OpenLocal);
			string[] names = scope.FindType(SampleName).Methods.Select(m => m.Name).ToArray();
			Assert.Contains("Hidden", names);
			Assert.DoesNotContain("Secret", names);
			// The friend name comes from the InternalsVisibleTo attribute in Sample.cs.
			Assert.Equal(new[] { "DevExpressZenmeRix.Friend" }, scope.FriendAssemblyNames);
		}

		[Fact]
		public void MethodSignaturesAndDisplayTextMatchTheDecodedSignatures() {
			ITypeInfo type = ScopeManager.FromFile(AssemblyPath, All).FindType(SampleName);
			NameProvider names = new NameProvider();
			foreach (MethodDefinitionHandle handle in SampleDefinition().GetMethods()) {
				MethodDefinition definition = Reader.GetMethodDefinition(handle);
				// NameProvider never reads the generic context, so null is passed.
				MethodSignature<string> signature = definition.DecodeSignature(names, null);
				string name = Reader.GetString(definition.Name);
				IMethodInfo method = type.Methods.Single(m => m.Name == name);
				Assert.Equal(signature.ParameterTypes.Length, method.Signature.Parameters.Length);
				Assert.Equal(signature.Header.IsInstance, !method.IsStatic);
				// Generic methods get "<!!0,...>" after the name; for example Convert gives
				// "Convert<!!0>(!0, Int32&, String[]) : !!0".
				string generic = signature.GenericParameterCount == 0 ? "" : "<" + string.Join(",", Enumerable.Range(0, signature.GenericParameterCount).Select(i => "!!" + i)) + ">";
				// Expected text is name, generic list, comma-separated parameters in parentheses,
				// then " : " and the return type.
				Assert.Equal(name + generic + "(" + string.Join(", ", signature.ParameterTypes) + ") : " + signature.ReturnType, method.GetDisplayText());
			}
		}

		[Fact]
		public void DisplayTextWithFullNamesNamesEachGenericInstance() {
			IMethodInfo point = ScopeManager.FromFile(AssemblyPath, All).FindType(SampleName).Methods.Single(m => m.Name == "Point");
			// FullNames qualifies namespaces and prints generic instances with angle brackets and
			// no arity suffix, while T stays !0.
			Assert.Equal("Point(System.Byte*, System.Collections.Generic.Dictionary<System.String,System.Collections.Generic.List<!0>>) : System.Void", point.GetDisplayText(DisplayTextOptions.FullNames));
		}

		[Fact]
		public void AConstraintFromAnotherAssemblyNamesItsType() {
			IMethodInfo show = ScopeManager.FromFile(AssemblyPath, All).FindType(SampleName).Methods.Single(m => m.Name == "Show");
			// Show's first generic argument is TItem; its IComparable constraint is a reference
			// into another assembly.
			ITypeInfo[] constraints = ((IGenericParamInfo)show.GenericArguments[0]).GenericParamConstraints;
			Assert.Equal(new[] { "System.IComparable" }, constraints.Select(c => c.FullName));
		}

		[Fact]
		public void TypeMatchOptionsChooseTheVisibilitiesOfTheTypes() {
			IAssemblyInfo assembly = ScopeManager.FromFile(AssemblyPath, All).Assembly;
			// Default TypeMatchOptions yields public types only: Sample`1 is listed and the
			// private nested NameProvider is not.
			string[] publicOnly = assembly.GetTypes(new TypeMatchOptions()).Select(t => t.Name).ToArray();
			Assert.Contains("Sample`1", publicOnly);
			Assert.DoesNotContain("NameProvider", publicOnly);
			// Turning Public off and Assembly on selects only internal types, which include
			// <Module>.
			TypeMatchOptions internalOnly = new TypeMatchOptions();
			internalOnly.Public = false;
			internalOnly.Assembly = true;
			string[] internals = assembly.GetTypes(internalOnly).Select(t => t.Name).ToArray();
			Assert.Contains("<Module>", internals);
			Assert.DoesNotContain("Sample`1", internals);
		}

		[Fact]
		public void AScopeOfAChangedFileReloadsWithNothingOfTheOldFile() {
			// A copy in a folder of its own: its references (xunit, ...) are found nowhere.
			string copy = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".dll");
			File.Copy(AssemblyPath, copy);
			IMetaDataScope scope = null;
			try {
				// LoadAssemblyReferences makes the scope try to load its references, which cannot
				// be found beside the copy.
				scope = ScopeManager.FromFile(copy, ScopeOptions.OpenLocal | ScopeOptions.LoadAssemblyReferences);
				Assert.Equal(new[] { "DevExpressZenmeRix.Friend" }, scope.FriendAssemblyNames);
				// Replaces the copy's contents with ScopeManager's own assembly, which has no
				// InternalsVisibleTo.
				File.Copy(typeof(ScopeManager).Assembly.Location, copy, true);
				// File.Copy keeps the source's write time, which may be older than what the scope
				// saw, so the time is moved forward to make the change detectable.
				File.SetLastWriteTime(copy, DateTime.Now.AddMinutes(1));
				// ReloadIfModified returns true when it reloads; the assertions below show no data
				// of the old file remains.
				Assert.True(scope.ReloadIfModified());
				Assert.Equal("DevExpressZenmeRix", scope.Assembly.Name);
				Assert.Empty(scope.FriendAssemblyNames);
			}
			finally {
				// Runs even when an assertion fails, so the scope is closed and the temporary copy
				// removed.
				if (scope != null)
					scope.Close(true);
				File.Delete(copy);
			}
		}

		/// <summary>
		/// LoadMethodBodies is needed for Instructions and Handlers to be filled.
		/// </summary>
		IMethodInfo MethodWithBody(string name) {
			return ScopeManager.FromFile(AssemblyPath, All | ScopeOptions.LoadMethodBodies).FindType(SampleName).Methods.Single(m => m.Name == name);
		}

		/// <summary>
		/// Reads the same method's body through SRM via its relative virtual address, as the
		/// reference for comparison.
		/// </summary>
		MethodBodyBlock BodyOf(string name) {
			MethodDefinition definition = Reader.GetMethodDefinition(SampleDefinition().GetMethods().Single(m => Reader.GetString(Reader.GetMethodDefinition(m).Name) == name));
			return _PE.GetMethodBody(definition.RelativeVirtualAddress);
		}

		[Fact]
		public void InstructionsDecodeTheMethodBody() {
			IMethodInfo method = MethodWithBody("Greeting");
			ImmutableArray<byte> il = BodyOf("Greeting").GetILContent();
			List<Instruction> instructions = method.Instructions;
			// The ldstr operands appear in IL order, one per switch case plus the fallback.
			Assert.Equal(new[] { "zero", "one", "two", "three", "many" }, instructions.Where(i => i.Name == "ldstr").Select(i => (string)i.Operand));
			// The body ends with a one-byte ret, so the offsets run through the whole IL.
			Assert.Equal(il.Length - 1, instructions.Last().Offset);
			// 0x2A is the ret opcode byte.
			Assert.Equal(0x2A, il[instructions.Last().Offset]);
			Instruction jump = instructions.Single(i => i.Name == "switch");
			// Switch operands are absolute offsets, and each must start a decoded instruction.
			foreach (int target in (int[])jump.Operand)
				Assert.Contains(instructions, i => i.Offset == target);
			Assert.Equal(ControlFlowType.Return, instructions.Last().ControlFlow);
		}

		[Fact]
		public void ExceptionHandlersNameTheCaughtClassOfTypedClausesOnly() {
			// Guarded has two clauses: a typed catch of NullReferenceException and a filtered
			// catch.
			ImmutableArray<ExceptionRegion> regions = BodyOf("Guarded").ExceptionRegions;
			List<ExceptionHandlerData> handlers = MethodWithBody("Guarded").Handlers;
			Assert.Equal(regions.Select(r => r.HandlerOffset), handlers.Select(h => Convert.ToInt32(h.HandlerOffset)));
			// Only Catch regions carry a class name, built as namespace.name of the TypeReference;
			// the filter clause must give null.
			Assert.Equal(regions.Select(r => r.Kind == ExceptionRegionKind.Catch ? FullName((TypeReferenceHandle)r.CatchType) : null), handlers.Select(h => h.ClassName));
			// The second clause is the `when` filter, reported with this enum value.
			Assert.Equal(ExceptionHandlerType.ExceptionFilterAndHanlderClause, handlers[1].Type);
		}

		/// <summary>
		/// Builds namespace plus name only, which is enough for top-level referenced types such as
		/// System.NullReferenceException.
		/// </summary>
		string FullName(TypeReferenceHandle handle) {
			TypeReference reference = Reader.GetTypeReference(handle);
			return Reader.GetString(reference.Namespace) + "." + Reader.GetString(reference.Name);
		}

		[Fact]
		public void XmlnsDefinitionAttributesMapXmlNamespaces() {
			// System.Xaml defines XmlnsDefinitionAttribute itself and applies it to its own namespace.
			string xaml = Path.Combine(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory(), "System.Xaml.dll");
			IMetaDataScope scope = ScopeManager.FromFile(xaml, ScopeOptions.OpenLocal);
			// XmlNamespaces returns an object that holds a list of mapped CLR namespaces per XML
			// namespace URI.
			List<DevExpress.SolriNex.Common.Collections.NamespaceInfo> mapped = (List<DevExpress.SolriNex.Common.Collections.NamespaceInfo>)scope.XmlNamespaces["http://schemas.microsoft.com/winfx/2006/xaml"];
			Assert.Equal(new[] { "System.Windows.Markup" }, mapped.Select(n => n.NamespaceName));
		}

		[Fact]
		public void ScopeOpenedIsRaisedWithTheScope() {
			List<IMetaDataScope> opened = new List<IMetaDataScope>();
			// ScopeOpened is static, so the handler is removed in finally to keep it from seeing
			// other tests' scopes.
			ScopeOpenedEventHandler handler = delegate (object sender, ScopeOpenedEventArgs e) { opened.Add(e.Scope); };
			ScopeManager.ScopeOpened += handler;
			try {
				IMetaDataScope scope = ScopeManager.FromFile(AssemblyPath, All);
				Assert.Contains(scope, opened);
			}
			finally {
				ScopeManager.ScopeOpened -= handler;
			}
		}

		[Fact]
		public void AssemblyNamesResolveToTheRuntimesFiles() {
			// Both sides are normalised with GetFullPath before comparing.
			Assert.Equal(Path.GetFullPath(typeof(object).Assembly.Location), Path.GetFullPath(ScopeManager.GetAssemblyPath(typeof(object).Assembly.FullName)));
			Assert.Equal("mscorlib", ScopeManager.FromPartialName("mscorlib", ScopeOptions.OpenLocal).Assembly.Name);
			// A version that no runtime file has resolves to null rather than to another version.
			Assert.Null(ScopeManager.GetAssemblyPath("mscorlib, Version=1.2.3.4, Culture=neutral, PublicKeyToken=b77a5c561934e089"));
		}

		[Fact]
		public void AReferencedLibraryBesideTheAssemblyIsFoundInItsFolder() {
			// 007's own library references ZenmeRixPlatform, which lies beside it (in the build's folder, not
			// in the runner's shadow copy) and in no runtime folder.
			string library = new Uri(typeof(ScopeManager).Assembly.CodeBase).LocalPath;
			// OpenLocal is left out here; the referenced library must be found in the opened
			// assembly's folder.
			IMetaDataScope scope = ScopeManager.FromFile(library, ScopeOptions.LoadAssemblyReferences);
			IAssemblyReferenceInfo platform = scope.Module.AssemblyReferences.Single(r => r.Name == "ZenmeRixPlatform");
			Assert.NotNull(platform.Resolve().GetType("DevExpress.ZenmeRix.Common.Tuple`2"));
			string beside = Path.Combine(Path.GetDirectoryName(library), "ZenmeRixPlatform.dll");
			// ScopeManager.All lists open scopes; one must be the library beside the opened file.
			Assert.Contains(ScopeManager.All, s => s.Location == beside);
		}

		[Fact]
		public void BadInputIsRefused() {
			Assert.Throws<FileNotFoundException>(() => ScopeManager.FromFile(Path.Combine(Path.GetTempPath(), "no-such-assembly.dll")));
			// The exception type is checked by name because the test does not reference it.
			Exception unresolved = Record.Exception(() => ScopeManager.FromName("NoSuchAssembly, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"));
			Assert.Equal("MetaDataException", unresolved.GetType().Name);
		}

		// Names types the way 007's display text does: simple names, generic parameters as !n and
		// !!n, arrays, pointers and by-refs as suffixes.
		class NameProvider : ISignatureTypeProvider<string, object> {
			/// <summary>
			/// Uses the enum member name, such as Int32, String or Void.
			/// </summary>
			public string GetPrimitiveType(PrimitiveTypeCode typeCode) { return typeCode.ToString(); }
			/// <summary>
			/// Simple name only, so types with one name in different namespaces print alike.
			/// </summary>
			public string GetTypeFromDefinition(MetadataReader reader, TypeDefinitionHandle handle, byte rawTypeKind) {
				return reader.GetString(reader.GetTypeDefinition(handle).Name);
			}
			public string GetTypeFromReference(MetadataReader reader, TypeReferenceHandle handle, byte rawTypeKind) {
				return reader.GetString(reader.GetTypeReference(handle).Name);
			}
			/// <summary>
			/// Type specifications are decoded recursively with this same provider.
			/// </summary>
			public string GetTypeFromSpecification(MetadataReader reader, object context, TypeSpecificationHandle handle, byte rawTypeKind) {
				return reader.GetTypeSpecification(handle).DecodeSignature(this, context);
			}
			public string GetGenericInstantiation(string genericType, ImmutableArray<string> typeArguments) {
				// Expects a backtick arity suffix: "List`1" with ["!0"] becomes "List<!0>".
				return genericType.Substring(0, genericType.IndexOf('`')) + "<" + string.Join(",", typeArguments) + ">";
			}
			public string GetSZArrayType(string elementType) { return elementType + "[]"; }
			/// <summary>
			/// A rank-2 array gets one comma: "Int32[,]".
			/// </summary>
			public string GetArrayType(string elementType, ArrayShape shape) { return elementType + "[" + new string(',', shape.Rank - 1) + "]"; }
			public string GetByReferenceType(string elementType) { return elementType + "&"; }
			public string GetPointerType(string elementType) { return elementType + "*"; }
			public string GetGenericTypeParameter(object context, int index) { return "!" + index; }
			public string GetGenericMethodParameter(object context, int index) { return "!!" + index; }
			/// <summary>
			/// Sample has no function pointers, so this is never reached in these tests.
			/// </summary>
			public string GetFunctionPointerType(MethodSignature<string> signature) { throw new NotSupportedException(); }
			/// <summary>
			/// Modifiers and pinning are dropped, leaving the underlying type name.
			/// </summary>
			public string GetModifiedType(string modifier, string unmodifiedType, bool isRequired) { return unmodifiedType; }
			public string GetPinnedType(string elementType) { return elementType; }
		}
	}
}
