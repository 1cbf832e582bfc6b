/*
 * Appends to a list the project items that pass a filter, either at one level or at every nesting
 * level.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	class VSProjectUtils
	{
		internal static void CollectProjectItems(List<VSProjectItem> collection, EnvDTE.ProjectItems projItems, bool recursive, Predicate<VSProjectItem> filter)
		{
			if ((projItems == null) || projItems.Count <= 0)
				return;

			foreach (object item in projItems)
			{
				EnvDTE.ProjectItem childProjItem = item as EnvDTE.ProjectItem;
				if (childProjItem != null)
				{
					VSProjectItem vsProjItem = new VSProjectItem(childProjItem);
					// A null filter adds nothing, but recursion still walks every child.
					if ((filter != null) && filter(vsProjItem))
						collection.Add(vsProjItem);

					if (recursive)
						CollectProjectItems(collection, childProjItem.ProjectItems, recursive, filter);
				}
			}
		}

	}
}
