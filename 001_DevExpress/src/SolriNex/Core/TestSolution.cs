using System;
using System.IO;
using System.Reflection;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Marks a test that runs on a solution kept in its assembly's resources: the resources under
	/// Location are written out as the solution's files, and FileName names the solution file among
	/// them.
	/// </summary>
	[AttributeUsage(AttributeTargets.Method)]
	public class TestSolutionAttribute : Attribute
	{
		string _Location;
		string _FileName;

		public TestSolutionAttribute(string location, string fileName)
		{
			_Location = location;
			_FileName = fileName;
		}

		public string Location { get { return _Location; } }
		public string FileName { get { return _FileName; } }
	}

	/// <summary>
	/// A test's solution written out to the temporary folder (SetUp) and deleted again (TearDown).
	/// </summary>
	public class TestSolution
	{
		/// <summary>
		/// The file kinds of a solution: a resource's last name part that is one of them keeps its
		/// dot, the others become folders.
		/// </summary>
		public static readonly string[] DefaultExtensions = new string[] { ".sln", ".csproj", ".vbproj", ".vcproj", ".cs", ".vb", ".cpp", ".h", ".resx", ".config", ".xml", ".txt" };

		string _Location;
		string _FileName;
		string _FolderPath;

		TestSolution(string location, string fileName)
		{
			_Location = location;
			_FileName = fileName;
			_FolderPath = Path.Combine(Path.GetTempPath(), TestUtils.GetResourcePath(location, new string[] { }));
		}

		public static TestSolution FromAttribute(TestSolutionAttribute attribute)
		{
			return new TestSolution(attribute.Location, attribute.FileName);
		}

		public void SetUp(Assembly assembly)
		{
			TestUtils.PrepareTestSolution(assembly, _Location, DefaultExtensions, Path.GetTempPath());
		}

		public void TearDown()
		{
			TestUtils.DeleteTestSolution(_FolderPath);
		}

		/// <summary>
		/// The solution file in the folder its resources are written to.
		/// </summary>
		public string FilePath
		{
			get { return Path.Combine(_FolderPath, _FileName); }
		}
	}
}
