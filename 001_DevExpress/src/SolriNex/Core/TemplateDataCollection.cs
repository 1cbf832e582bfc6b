/*
 * Keeps TemplateData items in ascending Priority order by re-sorting the whole list after each
 * Add.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections;
        using System.ComponentModel;

	[Serializable]
        [EditorBrowsable(EditorBrowsableState.Never)]

	public class TemplateDataCollection : CollectionBase
	{
		public void Add(TemplateData aTemplateData)
		{
			InnerList.Add(aTemplateData);
			// The sort uses TemplateData's IComparable, lowest Priority first. ArrayList.Sort is
			// not stable, so items with equal priority may change their relative order.
			Resort();
		}

		public void Remove(TemplateData aTemplateData)
		{
			InnerList.Remove(aTemplateData);
		}

		public TemplateData Find(TemplateData aTemplateData)
		{
			// Matching is by reference, because TemplateData defines no equality, so a clone with
			// equal values is not found.
			foreach(TemplateData templData in this)
				if (templData == aTemplateData)
					return templData;
			return null;
		}
		
		public bool Contains(TemplateData aTemplateData)
		{
			return Find(aTemplateData) != null;
		}
		
		public int IndexOf(TemplateData aTemplateData)
		{
			return InnerList.IndexOf(aTemplateData);
		}


        public void Resort()
        {
            InnerList.Sort();
        }

		public TemplateData this[int aIndex]
		{
			get
			{
				return (TemplateData)InnerList[aIndex];
			}
		}
	}

}
