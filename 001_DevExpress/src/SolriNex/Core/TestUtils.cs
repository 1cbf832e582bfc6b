/*
 * Static helpers that stage test input on disk and read test metadata through reflection. Test
 * files and solutions are described by TestFileAttribute and TestSolutionAttribute on test
 * methods; the helpers read those attributes, turn them into TestFile or TestSolution objects and
 * call their SetUp and TearDown. Embedded manifest resources are found by the name pattern
 * "<assembly name>.<location>.<name>", their dotted names are mapped to folder paths, and
 * ExtractResourceStream copies them under the temporary folder, which the Delete methods later
 * remove. Other helpers create or attach to COM objects by ProgID and map a Visual Studio version
 * to its version-number string.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Collections;
	using System.IO;
	using System.Reflection;
	using System.IO.IsolatedStorage;
	using System.ComponentModel;
	using System.Resources;
	using System.Text;
	using System.Collections.Specialized;
	using System.Runtime.InteropServices;

	[EditorBrowsable(EditorBrowsableState.Never)]
	public sealed class TestUtils {
		// Disallow instance creation
		private TestUtils() {}

		/// <summary>
		/// Same as GetTestFilePath with index 0: the path of the first TestFileAttribute on the
		/// method, or an empty string.
		/// </summary>
		public static string GetFirstTestFilePath(MethodBase test) {
			return TestUtils.GetTestFilePath(test, 0);
		}

		/// <summary>
		/// Gets the test file path.
		/// </summary>
		/// <param name="test">The test method.</param>
		/// <param name="index">Zero based index of the test file.</param>
		/// <returns>File path.</returns>
		public static string GetTestFilePath(MethodBase test, int index) {
			// A null method, or an index at or past the number of TestFileAttribute entries,
			// yields an empty string rather than an exception.
			if (test == null) {
				return string.Empty;
			}
			ArrayList list = TestUtils.GetTestFilesList(test);
			if (index < list.Count) {
				TestFile file = (TestFile)list[index];
				return file.FilePath;
			}
			return string.Empty;
		}

		public static ArrayList GetTestFilesList(MethodBase method) {
			ArrayList list = new ArrayList();
			if (method == null) {
				return list;
			}
			// Only attributes declared directly on this method count (inherit is false), and each
			// one becomes one TestFile in the order reflection returns them.
			object[] attrs = method.GetCustomAttributes(typeof(TestFileAttribute), false);
			for (int i = 0; i < attrs.Length; i++) {
				if (attrs[i] is TestFileAttribute) {
					list.Add(TestFile.FromAttribute((TestFileAttribute)attrs[i]));
				}
			}
			return list;
		}

		// Get all test files of a class/fixture
		public static TestFile[] GetTestFiles(Type type) {
			if (type == null) {
				return new TestFile[]{};
			}
			ArrayList list = new ArrayList();
			// Only instance methods, public and non-public, are scanned, so TestFileAttribute on a
			// static method is not collected. Files from all methods are concatenated, so a file
			// named on two methods appears twice.
			MethodInfo[] methods = type.GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
			for (int i = 0; i < methods.Length; i++) {
				list.AddRange(GetTestFilesList(methods[i]));
			}
			TestFile[] files = new TestFile[list.Count];
			list.CopyTo(files);
			return files;
		}

		public static string GetResourceFullName(Assembly assembly, string location, string name) {
			if (assembly == null) {
				throw new ArgumentNullException("Assembly is null.");
			}
			if (location == null || location.Length == 0) {
				throw new ArgumentNullException("Location is empty.");
			}
			if (name == null || name.Length == 0) {
				throw new ArgumentNullException("Name is empty.");
			}
			AssemblyName assemblyName = assembly.GetName();
			// The simple assembly name is used, not the full display name: assembly "Tests",
			// location "Data" and name "a.cs" give "Tests.Data.a.cs".
			return string.Format("{0}.{1}.{2}", assemblyName.Name, location, name);
		}

		public static string GetResourceFullName(Assembly assembly, string location) {
			if (assembly == null) {
				throw new ArgumentNullException("Assembly is null.");
			}
			if (location == null || location.Length == 0) {
				throw new ArgumentNullException("Location is empty.");
			}
			AssemblyName assemblyName = assembly.GetName();
			// Same prefix without a file name, such as "Tests.Data"; GetResourceNames uses it to
			// select every resource under a location.
			return string.Format("{0}.{1}", assemblyName.Name, location);
		}

		public static string FindResourceName(Assembly assembly, string location, string name) {
			if (assembly == null) {
				throw new ArgumentNullException("Assembly is null.");
			}
			if (location == null || location.Length == 0) {
				throw new ArgumentNullException("Location is empty.");
			}
			if (name == null || name.Length == 0) {
				throw new ArgumentNullException("Name is empty.");
			}
			string[] names = assembly.GetManifestResourceNames();
			if (names.Length == 0) {
				return String.Empty;
			}
			// The match is exact and case-sensitive; an empty result means the assembly has no
			// resource with that full name.
			string fullName = TestUtils.GetResourceFullName(assembly, location, name);

			for (int i = 0; i < names.Length; i++) {
				if (fullName == names[i]) {
					return fullName;
				}
			}
			return string.Empty;
		}

		public static string GetResourcePath(string name) {
			return GetResourcePath(name, new string[]{});
		}

		public static bool IsExtension(string[] extensions, string name) {
			if (extensions == null || extensions.Length == 0) {
				return false;
			}
			if (name == null || name.Length == 0) {
				return false;
			}
			// The list entries must carry the leading dot, such as ".cs", because the segment "cs"
			// is looked up as ".cs"; StringCollection.Contains compares case-sensitively.
			string extension = "." + name;
			StringCollection extensionList = new StringCollection();
			extensionList.AddRange(extensions);
			return extensionList.Contains(extension);
		}

		public static string GetResourcePath(string name, string[] extensions) {
			if (name == null || name.Length == 0) {
				return string.Empty;
			}
			// A name with no dot is already a single path segment and is returned unchanged.
			if (name.IndexOf(".") < 0) {
				return name;
			}
			string[] names = name.Split(new char[]{'.'});
			StringBuilder path = new StringBuilder();
			// A dot between segments becomes a backslash unless the following segment is a listed
			// extension. With ".cs" listed, "Proj.Sub.a.cs" gives "Proj\Sub\a.cs": "Sub" and "a"
			// get a backslash and "cs" gets a dot. Any segment that matches an extension gets a
			// dot, even in the middle, and with an empty list every dot becomes a separator.
			for (int i = 0; i < names.Length; i++ ) {
				if (i != 0) {
					if (IsExtension(extensions, names[i])) {
						path.Append(".");
					}
					else {
						path.Append("\\");
					}
				}
				path.Append(names[i]);
			}
			return path.ToString();
		}

		public static Hashtable GetResourceNames(Assembly assembly, string location, string[] extensions) {
			if (assembly == null) {
				throw new ArgumentNullException("Assembly is null.");
			}
			if (location == null || location.Length == 0) {
				throw new ArgumentNullException("Location is empty.");
			}
			string[] names = assembly.GetManifestResourceNames();
			if (names.Length == 0) {
				// With no resources at all, the result is null rather than an empty table.
				return null;
			}
			Hashtable list = new Hashtable();
			string fullLocation = TestUtils.GetResourceFullName(assembly, location);
			// skip drops the location prefix and its trailing dot. With fullLocation "Tests.Data"
			// (length 10), "Tests.Data.Proj.a.cs" becomes "Proj.a.cs". That is stored as a value,
			// the path from GetResourcePath, under the full manifest name as its key.
			int skip = fullLocation.Length + 1;
			for (int i = 0; i < names.Length; i++) {
				// Matching on the prefix plus a dot keeps a sibling location such as
				// "Tests.DataOld" from being picked up.
				if (names[i].StartsWith(fullLocation + ".")) {
					string rname =  names[i].Substring(skip);
					list.Add(names[i], GetResourcePath(rname, extensions));
				}
			}
		return list;
		}

		public static Hashtable GetResourceNames(string location) {
			// GetExecutingAssembly is the assembly that holds TestUtils itself, not the caller's,
			// so this overload only sees resources embedded there.
			Assembly assembly = Assembly.GetExecutingAssembly();
			return GetResourceNames(assembly, location, TestSolution.DefaultExtensions);
		}

		public static void PrepareTestSolution(Assembly assembly, string location) {
			PrepareTestSolution(assembly, location, TestSolution.DefaultExtensions);
		}

		public static void PrepareTestSolution(Assembly assembly, string location, string[] extensions) {
			PrepareTestSolution(assembly, location, extensions, Path.GetTempPath());
		}

		public static void PrepareTestSolution(Assembly assembly, string location, string[] extensions, string tempPath) {
			PrepareTestSolution(assembly, location, extensions, tempPath, null);
		}

		/// <summary>
		/// Each resource under location is written to tempPath\&lt;location as
		/// folders&gt;\&lt;resource path&gt;, so location "Data.Sln" becomes the folder "Data\Sln".
		/// A null tempPath falls back to the system temp folder.
		/// </summary>
		public static void PrepareTestSolution(Assembly assembly, string location, string[] extensions, string tempPath, string fileName) {
			Hashtable list = TestUtils.GetResourceNames(assembly, location, extensions);
			foreach (DictionaryEntry item in list) {
				string rootPath = tempPath;
				if (rootPath == null) {
					rootPath = Path.GetTempPath();
				}
				string solutionPath = GetResourcePath(location, new string[]{});
				string name = Path.Combine(rootPath, solutionPath);
				string path = Path.Combine(name, (string)item.Value);
				string resource = (string)item.Key;
				TestUtils.ExtractResourceStream(assembly, resource, path);
				// When fileName is given, extraction stops after the first resource whose full
				// name contains it. Hashtable enumeration order is unspecified, so which other
				// resources were written before it is not fixed.
				if (!string.IsNullOrEmpty(fileName) && resource.Contains(fileName)) {
					break;
				}
			}
		}

		public static TestSolution GetTestSolution(MethodBase testMethod) {
			// inherit is true here, and the array cast holds because GetCustomAttributes with a
			// type argument returns an array of that attribute type.
			TestSolutionAttribute[] attrs = (TestSolutionAttribute[])testMethod.GetCustomAttributes(typeof(TestSolutionAttribute), true);
			if  (attrs.Length == 0) {
				return null;
			}
			// Extract only the first one
			TestSolutionAttribute attr = attrs[0];
			return TestSolution.FromAttribute(attr);
		}
 
		public static string PrepareTestSolution(MethodBase testMethod) {
			if (testMethod == null) {
				return string.Empty;
			}
			TestSolution solution = TestUtils.GetTestSolution(testMethod);
			if (solution == null) {
				return string.Empty;
			}
			// Resources are read from the assembly of the type the method was obtained through
			// (ReflectedType), and the returned path is the solution's FilePath after SetUp.
			Assembly assembly = testMethod.ReflectedType.Assembly;
			solution.SetUp(assembly);
			return solution.FilePath;
		}

		public static void CleanUpTestSolution(MethodBase testMethod) {
			if (testMethod == null) {
				return;
			}
			// A new TestSolution is built from the attribute here instead of reusing the one from
			// PrepareTestSolution, so TearDown has only what the attribute describes.
			TestSolution solution = TestUtils.GetTestSolution(testMethod);
			if (solution == null) {
				return;
			}
			solution.TearDown();
		}

		public static void DeleteTestSolution(string folderPath) {
			if (Directory.Exists(folderPath)) {
				// Any failure to delete, such as a locked file, is ignored, and the folder may
				// remain.
				try {
					Directory.Delete(folderPath, true);
				} catch {
				}
			}
		}

		public static void ExtractResourceStream(Assembly assembly, string name, string path) {
			using (Stream stream = assembly.GetManifestResourceStream(name)) {
				// Missing parent folders are created first, and FileMode.Create overwrites an
				// existing file. name must be an exact manifest resource name, such as one
				// returned by FindResourceName or GetResourceNames.
				string dir = Path.GetDirectoryName(path);
				if (!Directory.Exists(dir)) {
					Directory.CreateDirectory(dir);
				}
				using (FileStream file = new FileStream(path, FileMode.Create, FileAccess.Write)) {
					int readed = 0;
					byte[] buffer = new byte[1024];
					// Copies in 1024-byte chunks until Read returns 0 at the end of the stream.
					do {
						readed = stream.Read(buffer, 0, buffer.Length);
						if (readed < 0) {
							break;
						}
						file.Write(buffer, 0, readed);
					} while (readed > 0);
				}
			}

		}

		public static void PrepareTestFile(Assembly assembly, string location, string name) {
			if (assembly == null) {
				throw new ArgumentNullException("Assembly is null.");
			}
			if (location == null || location.Length == 0) {
				throw new ArgumentNullException("Location is empty.");
			}
			if (name == null || name.Length == 0) {
				throw new ArgumentNullException("Name is empty.");
			}
			// search the input File within the assembly resources
			string resourceName = TestUtils.FindResourceName(assembly, location, name);
			// FindResourceName signals no match with an empty string, and this turns that into an
			// exception naming the resource and the assembly.
			if (resourceName == String.Empty || resourceName.Length == 0) {
				throw new Exception(string.Format("Resource {0} is not found in {1}.", name, assembly.FullName));
			}
			// The file goes flat into the temp folder as temp\name, and location only selects the
			// resource; DeleteTestFile removes this same path.
			string path = Path.GetTempPath();
			string fname = Path.Combine(path, name);
			TestUtils.ExtractResourceStream(assembly, resourceName, fname);
		}

		public static void PrepareTestFiles(Assembly assembly, object fixture) {
			if (fixture == null) {
				return;
			}
			// Each TestFileAttribute on the fixture's instance methods is extracted in turn, and a
			// missing resource throws and stops the remaining extractions.
			TestFile[] files = GetTestFiles(fixture.GetType());
			for (int i = 0; i < files.Length; i++) {
				TestFile file = files[i];
				PrepareTestFile(assembly, file.Location, file.FileName);
			}
		}

		public static void DeleteTestFile(string name) {
			if (name == null || name.Length == 0) {
				throw new ArgumentNullException("Name is empty.");
			}
			string path = Path.GetTempPath();
			string fname = Path.Combine(path, name);
			// A file that is already gone is skipped, so a second call for the same name does not
			// throw.
			if (File.Exists(fname)) {
				File.Delete(fname);
			}
		}

		public static void DeleteTestFiles(object fixture) {
			if (fixture == null) {
				return;
			}
			TestFile[] files = GetTestFiles(fixture.GetType());
			foreach (TestFile file in files) {
				DeleteTestFile(file.FileName);
			}
		}

		public static Type GetTypeFromProgID(string progID, string serverName) {
			Type type = null;
			if (serverName == null || serverName.Length == 0) {
				// An empty server name looks up the ProgID on the local machine; otherwise the
				// lookup goes to the named server.
				type = Type.GetTypeFromProgID(progID);
			}
			else {
				type = Type.GetTypeFromProgID(progID, serverName);
			}
			return type;
		}

		public static object CreateObject(string progID, string serverName) {
			Type type = GetTypeFromProgID(progID, serverName);
			return Activator.CreateInstance(type);
		}

		public static object GetActiveObject(string progID) {
			// Attaches to an instance that is already running, while CreateObject always starts a
			// new one.
			return Marshal.GetActiveObject(progID);
		}

		public static string VSVersionToString(VisualStudioVersion version) {
			// Values not listed in the switch map to an empty string.
			switch (version) {
				case VisualStudioVersion.VS2002:
					return "7.0";
				case VisualStudioVersion.VS2003:
					return "7.1";
				case VisualStudioVersion.VS2005:
					return "8.0";
				case VisualStudioVersion.VS2008:
					return "9.0";
				case VisualStudioVersion.VS2010:
					return "10.0";
				default:
					return string.Empty;
			}
		}

		public static TestFile[] GetTestProjectFiles(string path, string[] names) {
			if (path == null || path.Length == 0) {
				return new TestFile[0];
			}
			if (names == null || names.Length == 0) {
				return new TestFile[0];
			}
			// Every TestFile gets the same path; an empty path or an empty name list gives an
			// empty array.
			TestFile[] files = new TestFile[names.Length];
			for (int i = 0; i < names.Length; i++) {
				files[i] = new TestFile(path, names[i]);
			}
			return files;
		}

		public static void ExtractTestFiles(Assembly assembly, TestFile[] files) {
			if (assembly == null) {
				return;
			}
			if (files == null) {
				return;
			}
			// Files are set up in array order, so an exception from one leaves the later files
			// unprocessed.
			for (int i = 0; i < files.Length; i++) {
				files[i].SetUp(assembly);
			}
		}

		public static void DeleteTestFiles(TestFile[] files) {
			if (files == null) {
				return;
			}
			for (int i = 0; i < files.Length; i++) {
				files[i].TearDown();
			}
		}
	}
}
