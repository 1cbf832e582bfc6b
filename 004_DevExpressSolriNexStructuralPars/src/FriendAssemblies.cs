using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The assemblies a file's InternalsVisibleTo attributes name: by name, or as the argument
	/// expressions whose value is not known yet (a constant), to be resolved later.
	/// </summary>
	public class FriendAssemblies {
		private readonly ArrayList _Names = new ArrayList();
		private readonly ArrayList _UnresolvedExpressions = new ArrayList();
		public int Count {
			get { return _Names.Count; }
		}
		public string[] FriendAssembliesNames {
			get { return (string[])_Names.ToArray(typeof(string)); }
		}
		public ArrayList UnresolvedExpressions {
			get { return _UnresolvedExpressions; }
		}
		public void Add(string assemblyName) {
			if(!string.IsNullOrEmpty(assemblyName))
				_Names.Add(assemblyName);
		}
		public void AddUnresolved(IExpression assemblyExpression) {
			if(assemblyExpression != null)
				_UnresolvedExpressions.Add(assemblyExpression);
		}
	}
}
