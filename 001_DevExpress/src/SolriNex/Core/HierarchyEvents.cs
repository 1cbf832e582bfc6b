/*
 * Subscribes one object to a Visual Studio hierarchy's change notifications and answers each
 * notification with 0 (S_OK) without acting on it. The constructor registers through
 * AdviseHierarchyEvents and keeps the returned cookie. Dispose(true) hands that cookie to
 * UnadviseHierarchyEvents, so the hierarchy keeps calling this object until it is disposed. The
 * private helpers read display strings from the same hierarchy.
 */
using System;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Common;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.SolriNex.Core {
	class HierarchyEvents : DisposableObject, IVsHierarchyEvents {
		IVsHierarchy _Hierarchy;
		uint _Cookie;

		public HierarchyEvents(IVsHierarchy hierarchy) {
			if(hierarchy == null)
				throw new ArgumentNullException("hierarchy");
			_Hierarchy = hierarchy;
			// The cookie written here is the only handle Dispose has for unsubscribing.
			_Hierarchy.AdviseHierarchyEvents(this, out _Cookie);
		}

		protected override void Dispose(bool disposing) {
            if(disposing)
			    _Hierarchy.UnadviseHierarchyEvents(_Cookie);
		}

		#region Private

		private string FormatItemId(uint itemid) {
			return "0x" + itemid.ToString("X8");
		}
		/// <summary>
		/// A failed HRESULT from GetProperty yields String.Empty rather than an exception; the name
		/// helper below follows the same pattern.
		/// </summary>
		private string GetItemIdCaption(uint itemid) {
			object objLocation;
			int hr = _Hierarchy.GetProperty(itemid, (int)__VSHPROPID.VSHPROPID_Caption, out objLocation);
			if(HResult.Failed(hr))
				return String.Empty;
			return (string)objLocation;
		}
		private string GetItemIdName(uint itemid) {
			object objLocation;
			int hr = _Hierarchy.GetProperty(itemid, (int)__VSHPROPID.VSHPROPID_Name, out objLocation);
			if(HResult.Failed(hr))
				return String.Empty;
			return (string)objLocation;
		}
		private string GetHierarchyCaption() {
			object objLocation;
			// VSITEMID_ROOT addresses the hierarchy's own root node, so this returns the caption
			// of the whole hierarchy.
			int hr = _Hierarchy.GetProperty(VSConstants.VSITEMID_ROOT, (int)__VSHPROPID.VSHPROPID_Caption, out objLocation);
			if(HResult.Failed(hr))
				return String.Empty;
			return (string)objLocation;
		}
		
		#endregion
		
		#region IVsHierarchyEvents Members

		public int OnInvalidateIcon(IntPtr hicon) {
			return 0;
		}

		public int OnItemsAppended(uint itemidParent) {
			return 0;
		}

		public int OnInvalidateItems(uint itemidParent) {
			return 0;
		}

		public int OnItemDeleted(uint itemid) {
			return 0;
		}
		
		public int OnPropertyChanged(uint itemid, int propid, uint flags) {
			return 0;
		}

		public int OnItemAdded(uint itemidParent, uint itemidSiblingPrev, uint itemidAdded) {
			return 0;
		}

		#endregion
	}
}
