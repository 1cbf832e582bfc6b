namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.StructuralParser;


	/// <summary>
	/// Arguments passed from RegisterElementCache to implementing AddIns during a file 
	/// Update or Close. Contains a reference to the ProjectElement containing the
	/// file being updated or closed and the fully-qualified path of the file.
	/// </summary>
	public class CacheElementUpdateEventArgs
	{
		#region Private variables
		private string _FileName;
		private ProjectElement _Project;
		#endregion
		/// <summary>
		/// Default constructor. Stores a reference to the Project passed in and the path
		/// of the file passed in.
		/// </summary>
		/// <param name="project">Reference to the ProjectElement which may contain the
		/// file passed in.</param>
		/// <param name="fileName">Fully-qualified path of the file to be updated or closed.</param>
		public CacheElementUpdateEventArgs(ProjectElement project, string fileName)
		{
			_Project = project;
			_FileName = fileName;
		}

		/// <summary>
		/// The path of the file passed into the CacheElementUpdateEventArgs constructor.
		/// </summary>
		public string FileName { get { return _FileName; } }

		/// <summary>
		/// The ProjectElement reference passed into the CacheElementUpdateEventArgs constructor.
		/// </summary>
		public ProjectElement Project { get { return _Project; } }
	}
}
