/*
 * Holds a typed list of AssemblyReference objects on top of CollectionBase, with two kinds of
 * lookup. Find, Contains and IndexOf match with ==, while FindEqual, ContainsEqual and the Unique
 * adders match with IsEqual, so a different object describing the same assembly counts as present
 * only for the second group.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System.Collections;
	using VSLangProj;

	public class AssemblyReferenceCollection : CollectionBase
	{
		public int Add(AssemblyReference reference) 
		{
			return List.Add(reference); 
		}
		/// <summary>
		/// Skips the add when any stored item IsEqual to the argument, so two distinct objects for
		/// the same assembly are kept once.
		/// </summary>
		public void AddUnique(AssemblyReference reference)
		{
			if (ContainsEqual(reference))
				return;
			Add(reference);
		}
		/// <summary>
		/// A null source is ignored. Items equal to one already present are skipped, including
		/// earlier items of the same source.
		/// </summary>
		public void AddRangeUnique(AssemblyReferenceCollection assemblies)
		{
			if (assemblies == null)
				return;
			for (int i = 0; i < assemblies.Count; i++)
				AddUnique(assemblies[i]);
		}
		public int IndexOf(AssemblyReference reference) 
		{
			// Find the 0 based index of the element 
			for (int i = 0; i < List.Count; i++)
			{
				// Compare the current index
				if (this[i] == reference) 
				{
					// Return the current index
					return i;
				}
			}
			// Element was not found
			return -1;
		}
		public void Insert(int index, AssemblyReference reference) 
		{
			List.Insert(index, reference);
		}
		/// <summary>
		/// Looks up the first stored item that IsEqual to the project reference and removes that
		/// item.
		/// </summary>
		public void Remove(Reference reference) 
		{
			Remove(FindEqual(reference));
		}
		public void Remove(AssemblyReference reference) 
		{
			List.Remove(reference);
		}
		public AssemblyReference Find(AssemblyReference reference)
		{
			foreach(AssemblyReference assembly in this)
				if (assembly == reference)
					return assembly;
			return null;
		}
		/// <summary>
		/// Returns the first match in list order, or null for a null argument or no match.
		/// </summary>
		public AssemblyReference FindEqual(Reference reference)
		{
			if (reference == null)
				return null;
			for (int i = 0; i < Count; i++)
				if (this[i].IsEqual(reference))
					return this[i];
			return null;
		}
		public AssemblyReference FindEqual(AssemblyReference reference)
		{
			if (reference == null)
				return null;
			for (int i = 0; i < Count; i++)
				if (this[i].IsEqual(reference))
					return this[i];
			return null;
		}
		public bool ContainsEqual(AssemblyReference reference)
		{
			return FindEqual(reference) != null;
		}
		public bool Contains(AssemblyReference reference)
		{
			return Find(reference) != null;
		}
		public AssemblyReference[] ToArray()
		{
			return (AssemblyReference[])InnerList.ToArray(typeof(AssemblyReference));
		}
		public AssemblyReference this[int index] 
		{
			get 
			{
				return (AssemblyReference)List[index];
			}
			set 
			{ 
				List[index] = value;
			}
		}
	}
}
