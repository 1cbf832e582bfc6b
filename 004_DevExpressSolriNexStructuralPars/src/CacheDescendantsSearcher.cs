/*
 * Finds every type that descends, directly or through other descendants, from a given type,
 * searching one project or every project of its solution. The first search in a project scans all
 * of its symbols and also builds an index for that project from each direct ancestor name to the
 * types that declare it. Later searches in that project read only the index entry for the target's
 * name. Candidates found by name are confirmed with DescendsFrom through the resolver, and the
 * public GetDescendants repeats the lookup on each found type until no new types appear.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	internal class CacheDescendantsSearcher {
		ISourceTreeResolver _Resolver;
		/// <summary>
		/// Per-project index from ancestor name to a List&lt;ITypeElement&gt; of the types that
		/// declare that name as a primary or secondary ancestor; nothing in this class clears it.
		/// </summary>
		Dictionary<IProjectElement, Hashtable> _TypesWithAncestors = new Dictionary<IProjectElement, Hashtable>();

		/// <summary>
		/// Initializes a new instance of the CacheDescendantsSearcher class.
		/// </summary>
		/// <param name="resolver"></param>
		public CacheDescendantsSearcher(ISourceTreeResolver resolver) {
			_Resolver = resolver;
		}

		private int GetStringCode(string text) {
			if (text == null)
				return 0;

			return text.GetHashCode();
		}

		private bool CompareStrings(string first, string second) {
			return first == second;
		}

		/// <summary>
		/// Returns null when the project is not a ProjectElement or has no source model or symbols.
		/// An empty index is stored before the first scan, so the scan fills it and every later
		/// call in that project uses the index instead.
		/// </summary>
		ITypeElement[] GetDescendants(IProjectElement project, ITypeElement target) {
			ProjectElement projectElement = project as ProjectElement;

			if(target == null || projectElement == null || projectElement.SourceModel == null)
				return null;

			HybridObjectStorage symbols = projectElement.SourceModel.ProjectSymbols;
			if(symbols == null)
				return null;

			Hashtable typesPerAncestors;
			if(_TypesWithAncestors.TryGetValue(projectElement, out typesPerAncestors))
				return GetDescendants(typesPerAncestors, target);

			typesPerAncestors = new Hashtable();
			_TypesWithAncestors[projectElement] = typesPerAncestors;
			return GetDescendants(symbols, target, typesPerAncestors);
		}
		/// <summary>
		/// The list under target.Name can hold types whose ancestor is a different type with the
		/// same simple name, so each one is checked with DescendsFrom. A missing or empty entry
		/// gives null rather than an empty array.
		/// </summary>
		private ITypeElement[] GetDescendants(Hashtable typesPerAncestor, ITypeElement target) {
			if(typesPerAncestor == null || target == null)
				return null;
			string targetName = target.Name;
			if(string.IsNullOrEmpty(targetName))
				return null;
			object types = typesPerAncestor[targetName];
			if(types == null)
				return null;
			List<ITypeElement> typesArray = types as List<ITypeElement>;
			if(typesArray == null || typesArray.Count == 0)
				return null;
			List<ITypeElement> result = new List<ITypeElement>();
			foreach(ITypeElement type in typesArray) {
				if(type.DescendsFrom(_Resolver, target))
					result.Add(type);
			}
			return result.ToArray();
		}

		private ITypeElement[] GetDescendants(HybridObjectStorage symbols, ITypeElement target, Hashtable typesPerAncestors) {
			List<ITypeElement> result = new List<ITypeElement>();
			foreach(object symbol in symbols.Values) {
				if(!(symbol is ITypeElement))
					continue;
				ITypeElement currentType = (ITypeElement)symbol;
				// ContainsAncestor runs first so that every type is indexed, even one that is not
				// a descendant; swapping the operands would leave the index incomplete.
				if(ContainsAncestor(currentType, target.Name, typesPerAncestors) &&
					currentType.DescendsFrom(_Resolver, target))
					result.Add(currentType);
			}
			return result.ToArray();
		}

		/// <summary>
		/// Indexes target under each of its ancestor names, then checks only its direct ancestors
		/// for an exact, case-sensitive match with ancestorName.
		/// </summary>
		private bool ContainsAncestor(ITypeElement target, string ancestorName, Hashtable typesPerAncestors) {
			if(target == null || string.IsNullOrEmpty(ancestorName))
				return false;
			if(typesPerAncestors != null)
				SaveTargetInHash(target, typesPerAncestors);
			ITypeReferenceExpression primaryAncestor = target.PrimaryAncestor;
			if(primaryAncestor != null && CompareStrings(primaryAncestor.Name, ancestorName))
				return true;
			ITypeReferenceExpressionCollection secondaryAncestors = target.SecondaryAncestors;
			if(secondaryAncestors != null && secondaryAncestors.Count > 0) {
				for(int i = 0; i < secondaryAncestors.Count; i++) {
					ITypeReferenceExpression secondaryAncestor = secondaryAncestors[i];
					if(secondaryAncestor != null && CompareStrings(secondaryAncestor.Name, ancestorName))
						return true;
				}
			}
			return false;
		}

		private void SaveTargetInHash(ITypeElement target, Hashtable typesPerAncestors) {
			if(target == null || typesPerAncestors == null)
				return;
			ITypeReferenceExpression primaryAncestor = target.PrimaryAncestor;
			string primaryAncestorName;
			if(primaryAncestor != null) {
				primaryAncestorName = primaryAncestor.Name;
				SavePerName(target, typesPerAncestors, primaryAncestorName);
			}
			ITypeReferenceExpressionCollection secondaryAncestors = target.SecondaryAncestors;
			if(secondaryAncestors != null && secondaryAncestors.Count > 0) {
				for(int i = 0; i < secondaryAncestors.Count; i++) {
					ITypeReferenceExpression secondaryAncestor = secondaryAncestors[i];
					if(secondaryAncestor != null)
						SavePerName(target, typesPerAncestors, secondaryAncestor.Name);
				}
			}
		}

		private void SavePerName(ITypeElement target, Hashtable typesPerAncestors, string name) {
			List<ITypeElement> types = typesPerAncestors[name] as List<ITypeElement>;
			if(types == null) {
				types = new List<ITypeElement>();
				typesPerAncestors[name] = types;
			}
			// Keeps a type at most once for each ancestor name.
			if(types.Contains(target))
				return;
			types.Add(target);
		}

		/// <summary>
		/// Retrieves all types which descend from the specified one (including indirect descendants).
		/// </summary>
		/// <param name="target">Parent type.</param>
		/// <returns>Descending types</returns>
		public ITypeElement[] GetDescendants(ITypeElement target) {
			if(target == null)
				return null;
			ISolutionElement solution = target.Solution;
			// Without a solution, only the type's own project is searched, and a null result from
			// it yields null instead of an empty array.
			if(solution == null) {
				ITypeElement[] projectDescendents = GetDescendants(target.Project, target);
				if(projectDescendents == null)
					return null;
				List<ITypeElement> projectResult = new List<ITypeElement>(projectDescendents);
				AddIndirectDescendants(projectResult, null, target.Project);
				return projectResult.ToArray();
			}
			List<ITypeElement> descendentsResult = new List<ITypeElement>();
			foreach(IProjectElement project in solution.Projects) {
				ITypeElement[] descendents = GetDescendants(project, target);
				if(descendents != null)
					descendentsResult.AddRange(descendents);
			}
			AddIndirectDescendants(descendentsResult, solution, null);
			return descendentsResult.ToArray();
		}

		/// <summary>
		/// The loop bound is read again on each pass, so appended types are expanded as well,
		/// giving the transitive closure. Example: if B derives from A and C from B, [B] gains C at
		/// i = 0, C adds nothing at i = 1, and the loop ends. The Contains check keeps out
		/// duplicates and stops cycles.
		/// </summary>
		private void AddIndirectDescendants(List<ITypeElement> result, ISolutionElement solution, IProjectElement project) {
			for(int i = 0; i < result.Count; i++) {
				List<ITypeElement[]> found = new List<ITypeElement[]>();
				if(solution == null)
					found.Add(GetDescendants(project, result[i]));
				else
					foreach(IProjectElement current in solution.Projects)
						found.Add(GetDescendants(current, result[i]));
				foreach(ITypeElement[] descendents in found)
					if(descendents != null)
						foreach(ITypeElement descendent in descendents)
							if(!result.Contains(descendent))
								result.Add(descendent);
			}
		}
	}
}
