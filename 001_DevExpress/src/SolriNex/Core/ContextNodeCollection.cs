/*
 * Untyped CollectionBase list of ContextNode items. Both Find overloads return the first match in
 * insertion order, or null when nothing matches.
 */
namespace DevExpress.SolriNex.Core {
	using System.Collections;

	public class ContextNodeCollection : CollectionBase {
		public void	Add(ContextNode aContextNode)  {
			InnerList.Add(aContextNode);
		}
		public void Remove(ContextNode aContextNode)  {
			InnerList.Remove(aContextNode);
		}
		/// <summary>
		/// Compares with ==, which for ContextNode is reference identity, so Contains reports the
		/// same instance rather than an equal name.
		/// </summary>
		public ContextNode Find(ContextNode aContextNode)  {
			foreach(ContextNode cn in this)
				if(cn == aContextNode)
					return cn;
			return null;
		}
		public ContextNode Find(string aName) {
			foreach(ContextNode cn in this)
				if(cn.Name == aName)
					return cn;
			return null;
		}
		public bool Contains(ContextNode aContextNode) {
			return Find(aContextNode) != null;
		}
		public ContextNode this[int aIndex]  {
			get { return (ContextNode)InnerList[aIndex]; }
		}
	}
}
