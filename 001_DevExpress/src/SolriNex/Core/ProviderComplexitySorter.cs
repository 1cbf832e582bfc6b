/*
 * Orders content providers by the time recorded in the shared TimeComplexityStorer, cheapest
 * first; a provider with no record counts as 0.0, and a null on either side returns -1.
 */
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
  class ProviderComplexitySorter : IComparer<ContentProvider>
  {
    private double GetProviderComplexity(ContentProvider provider) {
      return TimeComplexityStorer.Instance.GetComplexity(provider, 0.0);
    }

    public int Compare(ContentProvider first, ContentProvider second)
    {
      if (first == null || second == null)
        return -1;
      double firstValue  = GetProviderComplexity(first);
      double secondValue = GetProviderComplexity(second);
      if (firstValue < secondValue)
        return -1;
      if (firstValue > secondValue)
        return 1;
      return 0;
    }
  }
}
