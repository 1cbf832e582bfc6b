/*
 * Holds Namespace nodes in a typed list that allows several entries with the same full name.
 * GetNamespaces gathers every entry whose full name matches a given name into a new
 * NamespaceCollection, which CollectNamespaces fills.
 */
namespace DevExpress.SolriNex.Core {
	using System.Collections;

	using DevExpress.SolriNex.StructuralParser;

	public class MixedNamespaceCollection : CollectionBase
	{
		public int Add(Namespace aNamespace)
		{
			return List.Add(aNamespace);
		}
		public int IndexOf(Namespace aNamespace)
		{
			// Equality is tested with the == operator on Namespace, and the first matching
			// position wins; -1 means absent.
			for (int i = 0; i < List.Count; i++)
				if (this[i] == aNamespace)
					return i;
			return -1;
		}
		public void Insert(int index, Namespace aNamespace)
		{
			List.Insert(index, aNamespace);
		}
		public void Remove(Namespace aNamespace)
		{
			List.Remove(aNamespace);
		}
		public void CollectNamespaces(string namespaceName, NamespaceCollection namespaceCollection) {
			// A null target collection is ignored silently instead of throwing.
			if(namespaceCollection == null)
				return;
			foreach(Namespace namespaceNode in this) {
				// Name matching goes through Language.IdentifiersMatch, so its case rules decide
				// which entries count as equal.
				if(SolriNex.Language.IdentifiersMatch(namespaceNode.FullName, namespaceName))
					namespaceCollection.Add(namespaceNode);
			}
		}
		public NamespaceCollection GetNamespaces(string namespaceName) {
			NamespaceCollection result = new NamespaceCollection (namespaceName);
			CollectNamespaces (namespaceName, result);
			return result;
		}
		public Namespace this[int index]{
			get{
				return (Namespace)List[index];
			}
			set{
				List[index] = value;
			}
		}
	}
}
