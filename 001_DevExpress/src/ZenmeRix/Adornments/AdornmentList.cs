/*
 * Adds to a list of adornments a way to list their distinct non-null owners lazily, in order of
 * first appearance: owners A, null, B, A yield A and then B.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Adornments
{
    public class AdornmentList : List<AdornmentBase>
    {
        public IEnumerable<IAdornmentOwner> GetAdornmentOwners()
        {
            var owners = new Dictionary<IAdornmentOwner, IAdornmentOwner>();
            foreach (var adornment in this)
            {
                var owner = adornment.Owner;
                if (owner != null && !owners.ContainsKey(owner))
                {
                    owners.Add(owner, null);
                    yield return owner;
                }
            }
        }
    }
}
