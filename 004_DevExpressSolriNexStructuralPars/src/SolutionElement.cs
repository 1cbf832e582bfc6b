using System.IO;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The solution, root of the source model: FilePath is the solution file, its nodes are its projects. It keeps
	/// the resolving cache its projects share, and runs the sync of their symbols.
	/// </summary>
	public partial class SolutionElement : PathElement, ISolutionElement {
		const string STR_SolutionsFolder = "Solutions";
		ResolvingCache _ResolvingCache = new ResolvingCache();

		public override LanguageElementType ElementType {
			get { return LanguageElementType.Solution; }
		}
		public IProjectElementCollection Projects {
			get {
				LiteProjectElementCollection projects = new LiteProjectElementCollection(NodeCount);
				for(int i = 0; i < NodeCount; i++)
					if(Nodes[i] is IProjectElement)
						projects.Add(Nodes[i]);
				return projects;
			}
		}
		/// <summary>
		/// What resolving found in the solution's code, kept until the code changes.
		/// </summary>
		public IResolvingCache ResolvingCache {
			get { return _ResolvingCache; }
		}
		public void ClearResolvingCache() {
			_ResolvingCache = new ResolvingCache();
		}
		/// <summary>
		/// The solution's folder of the disk cache (under the platform's cache root, by the solution file's hashed
		/// path); empty for an unsaved solution.
		/// </summary>
		public string GetStorageBasePath() {
			if(string.IsNullOrEmpty(FilePath))
				return string.Empty;
			string result = ZenmeRixPaths.GetInstance().CacheStorageRoot;
			if(string.IsNullOrEmpty(result))
				return string.Empty;
			result = Path.Combine(result, STR_SolutionsFolder);
			return Path.Combine(result, CacheUtils.GetHashedFileName(FilePath));
		}
	}
}
