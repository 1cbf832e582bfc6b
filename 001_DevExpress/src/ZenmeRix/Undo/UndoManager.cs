/*
 * Wraps an OLE undo manager so that callers can list, inspect and carry out undo and redo steps as
 * IUndoRedoAction objects. Each listing call enumerates the manager's undo or redo stack into raw
 * COM pointers and reverses their order. It then wraps each pointer as a parent or standard unit,
 * using the interop interface directly or, failing that, a same-named managed interface found by
 * reflection. Each wrapper is stamped with its position and stack kind, and afterwards the
 * pointers are released. Undo and Redo take such a wrapper back, enumerate the stack again and act
 * only if the same object still sits at the stamped index, so a wrapper is only good until the
 * stack changes. Counts and the last actions rebuild the whole wrapper list on every access.
 */
#region Using

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Interop.OLE.Helpers;
using DevExpress.SolriNex.VSCore;
using DevExpress.ZenmeRix.Win32;
using Microsoft.VisualStudio.OLE.Interop;
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using VSCommon = Microsoft.VisualStudio.OLE.Interop;
using VSShell = Microsoft.VisualStudio.Shell.Interop;
using IEnumOleUndoUnits = DevExpress.SolriNex.Interop.OLE.IEnumOleUndoUnits;
using IOleUndoManager = DevExpress.SolriNex.Interop.OLE.IOleUndoManager;
using IOleUndoUnit = Microsoft.VisualStudio.OLE.Interop.IOleUndoUnit;
using IOleParentUndoUnit = Microsoft.VisualStudio.OLE.Interop.IOleParentUndoUnit;
#endregion

namespace DevExpress.ZenmeRix.Undo
{
	internal class UndoManager : IUndoManager
	{
		#region Fields...

		/// <summary>
		/// Set once by the constructor and never null afterwards. Enumeration and UndoTo/RedoTo go
		/// through the DxUndoManager view of this same object, while DiscardFrom and the public
		/// property use it directly.
		/// </summary>
		private VSCommon.IOleUndoManager m_OleUndoManager = null;

		/// <summary>
		/// Full names of managed interfaces that some units implement in place of the interop
		/// IOleParentUndoUnit. They are matched by name with Type.GetInterface, so the assemblies
		/// that declare them need not be referenced here.
		/// </summary>
		private string[] m_OleParentUndoUnitTypes = new string[] {
			"Microsoft.VisualStudio.Interop.IOleParentUndoUnit",
			"Microsoft.VisualStudio.XmlDesigner.Interop.IOleParentUndoUnit"
		};
		/// <summary>
		/// Same idea as m_OleParentUndoUnitTypes, for non-parent units. The names are tried in
		/// array order and the first match wins.
		/// </summary>
		private string[] m_OleUndoUnitTypes = new string[] {
			"Microsoft.VisualStudio.Interop.IOleUndoUnit",
			"Microsoft.VisualStudio.XmlDesigner.Interop.IOleUndoUnit"
		};

		#endregion
		#region Constructors...

		internal UndoManager(VSCommon.IOleUndoManager oleUndoManager)
		{
			if(oleUndoManager == null)
				throw new ArgumentNullException("oleUndoManager");
			m_OleUndoManager = oleUndoManager;
		}

		#endregion

		#region Private...

		/// <summary>
		/// Returns null for a null object or when the object's type implements none of the listed
		/// names. Passing false to GetInterface keeps the name match case-sensitive.
		/// </summary>
		private ReflectedParentUndoRedoAction FindManagedParentUndoUnit(object oleParentUndoUnit)
		{
			if (oleParentUndoUnit == null)
				return null;
			foreach (string oleParentUndoUnitType in m_OleParentUndoUnitTypes)
			{
				Type managedUndoUnit = oleParentUndoUnit.GetType().GetInterface(oleParentUndoUnitType, false);
				if (managedUndoUnit != null)
					return new ReflectedParentUndoRedoAction(this, oleParentUndoUnit, oleParentUndoUnitType);
			}
			return null;
		}
		private ReflectedStandardUndoRedoAction FindManagedUndoUnit(object oleUndoUnit)
		{
			if (oleUndoUnit == null)
				return null;
			foreach (string oleUndoUnitType in m_OleUndoUnitTypes)
			{
				Type managedUndoUnit = oleUndoUnit.GetType().GetInterface(oleUndoUnitType, false);
				if (managedUndoUnit != null)
					return new ReflectedStandardUndoRedoAction(this, oleUndoUnit, oleUndoUnitType);
			}
			return null;
		}
		/// <summary>
		/// Throws instead of returning null, so asking for index 5 on a three-entry stack raises
		/// ArgumentOutOfRangeException.
		/// </summary>
		private IUndoRedoAction GetActionFromArray(IUndoRedoAction[] array, int index)
		{
			if(array == null)
				throw new ArgumentNullException("array");
			if(index < 0 || index >= array.Length)
				throw new ArgumentOutOfRangeException("index", index, "Index out of range");
			return array[index];
		}
		/// <summary>
		/// Parent units are tested first because an OLE parent undo unit is also an undo unit and
		/// would otherwise be wrapped as a plain one. A zero pointer is logged and yields null.
		/// </summary>
		private IUndoRedoAction GetUndoRedoActionFromOleUnit(IntPtr comPtr)
		{
			if (comPtr == IntPtr.Zero)
			{
				Log.SendWarningWithStackTrace("'comPtr' is null.");
				return null;
			}
			if (Win32.ComUtilities.HasInterface(comPtr, typeof(IOleParentUndoUnit)))
				return GetParentUndoUnitAction(comPtr);
			else
				return GetUndoUnitAction(comPtr);
		}
		private IUndoRedoAction GetUndoUnitAction(IntPtr comPtr)
		{
			// The runtime wrapper from GetObjectForIUnknown casts to the interop interface for
			// ordinary COM objects. A managed object that implements only another declaration of
			// the interface fails the cast and falls through to the reflection lookup.
			object obj = Marshal.GetObjectForIUnknown(comPtr);
			VSCommon.IOleUndoUnit msUnit = obj as IOleUndoUnit;
			if (msUnit != null)
				return new MsStandardUndoRedoAction(this, msUnit);
			ReflectedStandardUndoRedoAction managedUnit = FindManagedUndoUnit(obj);
			if (managedUnit != null)
				return managedUnit;
			Log.SendErrorWithStackTrace("'unit' implements IOleUndoUnit via a different managed interface than {0}.", typeof(IOleUndoUnit).FullName);
			// The null returned here is stored in the caller's array as is, so lists can contain
			// null entries.
			return null;
		}
		private IUndoRedoAction GetParentUndoUnitAction(IntPtr comPtr)
		{
			object obj = Marshal.GetObjectForIUnknown(comPtr);
			VSCommon.IOleParentUndoUnit msParent = obj as IOleParentUndoUnit;
			if (msParent != null)
				return new MsParentUndoRedoAction(this, msParent);
			ReflectedParentUndoRedoAction managedParent = FindManagedParentUndoUnit(obj);
			if (managedParent != null)
				return managedParent;
			Log.SendErrorWithStackTrace("'unit' implements IOleParentUndoUnit via a different managed interface than {0}.", typeof(IOleParentUndoUnit).FullName);
			return null;
		}
		/// <summary>
		/// Keeps the order from GetUnits, so the position i given to SetIndex is the same index
		/// that Undo and Redo later look up. Every wrapper type here derives from UndoRedoAction
		/// and so implements IUndoRedoActionAccess; null entries are skipped by the cast. The
		/// finally block releases the pointers even if wrapping throws. The wrappers keep only
		/// managed objects, not the pointers.
		/// </summary>
		private IUndoRedoAction[] UndoRedoActionsFromComEnum(IEnumOleUndoUnits comEnum, UndoRedoActionType type)
		{
			IntPtr[] units = GetUnits(comEnum);
			try
			{
				IUndoRedoAction[] actions = new IUndoRedoAction[units.Length];
				for (int i = 0; i < units.Length; i++)
				{
					IUndoRedoAction action = GetUndoRedoActionFromOleUnit(units[i]);
					IUndoRedoActionAccess accessor = action as IUndoRedoActionAccess;
					if (accessor != null)
					{
						accessor.SetIndex(i);
						accessor.SetType(type);
					}
					actions[i] = action;
				}
				return actions;
			}
			finally { ReleaseComPtrs(units); }
		}
		/// <summary>
		/// Pulls up to ten pointers per Next call and grows the result by copying. For a stack of
		/// 23 units the calls return 10, 10, 3 and then 0, leaving 23 pointers. The loop also stops
		/// on a failed HRESULT. The caller owns the returned pointers and must pass them to
		/// ReleaseComPtrs.
		/// </summary>
		private IntPtr[] GetUnits(IEnumOleUndoUnits comEnum)
		{
			if(comEnum == null)
			{
				Log.SendWarningWithStackTrace("'comEnum' is null.");
				return new IntPtr[0];
			}
			IntPtr[] units = new IntPtr[0];
			IntPtr[] buffer = new IntPtr[10];
			uint countReceived;
			while(HResult.Succeeded(comEnum.Next(10, buffer, out countReceived)) && countReceived > 0)
			{
				IntPtr[] newItems = new IntPtr[units.Length + countReceived];
				Array.Copy(units, 0, newItems, 0, units.Length);
				Array.Copy(buffer, 0, newItems, units.Length, countReceived);
				units = newItems;
			}
			// After the reversal, index 0 is the last unit the enumerator yielded. LastUndoAction,
			// LastRedoAction, the maxCount overloads and the index check in Undo and Redo all rely
			// on this order.
			Array.Reverse(units);
			return units;
		}
		private void ReleaseComPtrs(IntPtr[] comPtrs)
		{
			if (comPtrs == null)
				return;
			for(int i = 0; i < comPtrs.Length; i++)
				Marshal.Release(comPtrs[i]);
		}

		/// <summary>
		/// Views the wrapped manager through the aliased IOleUndoManager declaration, whose
		/// EnumUndoable and EnumRedoable hand back the IntPtr-based IEnumOleUndoUnits used by
		/// GetUnits.
		/// </summary>
		private IOleUndoManager DxUndoManager
		{
			get { return m_OleUndoManager as IOleUndoManager; }
		}

		/// <summary>
		/// Returns the raw, reversed pointers rather than wrappers, so Redo can hand one straight
		/// to RedoTo. The caller must release them.
		/// </summary>
		private IntPtr[] GetRedoUnits()
		{
			IEnumOleUndoUnits comEnum;
			int comResult = DxUndoManager.EnumRedoable(out comEnum);
			if (HResult.Failed(comResult))
			{
				Log.SendError("Error inside IOleUndoManager.EnumRedoable().");
				return new IntPtr[0];
			}
			return GetUnits(comEnum);
		}
		/// <summary>
		/// Counterpart of GetRedoUnits for the undo stack, used by Undo. The caller must release
		/// the returned pointers.
		/// </summary>
		private IntPtr[] GetUndoUnits()
		{
			IEnumOleUndoUnits comEnum;
			int comResult = DxUndoManager.EnumUndoable(out comEnum);
			if (HResult.Failed(comResult))
			{
				Log.SendError("Error inside IOleUndoManager.EnumUndoable().");
				return new IntPtr[0];
			}
			return GetUnits(comEnum);
		}

		#endregion
		#region IUndoManager...

		#region Properties...

		public VSCommon.IOleUndoManager OleUndoManager
		{
			get { return m_OleUndoManager; }
		}

		#endregion

		#region Methods...

		/// <summary>
		/// Builds a fresh snapshot on every call and returns an empty array, not null, when
		/// enumeration fails.
		/// </summary>
		public IUndoRedoAction[] GetRedoActions()
		{
			IEnumOleUndoUnits comEnum;
			int comResult = DxUndoManager.EnumRedoable(out comEnum);
			if (HResult.Failed(comResult))
			{
				Log.SendError("Error inside IOleUndoManager.EnumRedoable().");
				return new IUndoRedoAction[0];
			}
			return UndoRedoActionsFromComEnum(comEnum, UndoRedoActionType.RedoAction);
		}
		/// <summary>
		/// Keeps the first maxCount entries from index 0. With five redo units and maxCount 3,
		/// entries 0 to 2 are returned. A zero or negative maxCount gives an empty array, after the
		/// full list has still been built.
		/// </summary>
		public IUndoRedoAction[] GetRedoActions(int maxCount)
		{
			IUndoRedoAction[] allRedos = GetRedoActions();
			int count = Math.Min(maxCount, allRedos.Length);
			if(count <= 0)
				return new IUndoRedoAction[0];
			IUndoRedoAction[] actions = new IUndoRedoAction[count];
			Array.Copy(allRedos, 0, actions, 0, count);
			return actions;
		}
		public IUndoRedoAction[] GetUndoActions()
		{
			IEnumOleUndoUnits comEnum;
			int comResult = DxUndoManager.EnumUndoable(out comEnum);
			if (HResult.Failed(comResult))
			{
				Log.SendError("Error inside IOleUndoManager.EnumUndoable().");
				return new IUndoRedoAction[0];
			}
			return UndoRedoActionsFromComEnum(comEnum, UndoRedoActionType.UndoAction);
		}
		public IUndoRedoAction[] GetUndoActions(int maxCount)
		{
			IUndoRedoAction[] allUndos = GetUndoActions();
			int count = Math.Min(maxCount, allUndos.Length);
			if(count <= 0)
				return new IUndoRedoAction[0];
			IUndoRedoAction[] actions = new IUndoRedoAction[count];
			Array.Copy(allUndos, 0, actions, 0, count);
			return actions;
		}
		/// <summary>
		/// Builds the whole redo list just to pick one entry, and throws if the index is outside
		/// it.
		/// </summary>
		public IUndoRedoAction GetRedoAction(int index)
		{
			IUndoRedoAction[] actions = GetRedoActions();
			return GetActionFromArray(actions, index);
		}
		public IUndoRedoAction GetUndoAction(int index)
		{
			IUndoRedoAction[] actions = GetUndoActions();
			return GetActionFromArray(actions, index);
		}
		/// <summary>
		/// Checks in order for null, the owning manager, the stack kind, and finally whether the
		/// object is still in place. Each failure is only logged and never throws.
		/// </summary>
		public void Redo(IUndoRedoAction action)
		{
			if(action == null)
			{
				Log.SendErrorWithStackTrace("'action' is null.");
				return;
			}
			if(action.UndoManager != this)
			{
				Log.SendErrorWithStackTrace("'action' is not owned by this undo manager.");
				return;
			}
			if(action.Type != UndoRedoActionType.RedoAction)
			{
				Log.SendErrorWithStackTrace("'action' is not an redo action.");
				return;
			}
			IntPtr[] allRedos = GetRedoUnits();
			bool exists = false;
			// The bounds test runs before indexing, so a stale index past the end simply counts as
			// missing. The comparison is by reference between the stored object and the one the
			// runtime returns for the pointer now at that index. If another unit now occupies
			// index 2, an action stamped with index 2 is refused.
			if(action.Index < allRedos.Length && action.Index >= 0)
				exists = action.Object == Marshal.GetObjectForIUnknown(allRedos[action.Index]);
			try
			{
				if (!exists)
				{
					Log.SendErrorWithStackTrace("'action' does not exist at the same position on the redo stack. Do not store references to IUndoRedoAction instances and use them later.");
					return;
				}
				// The pointer is passed while it is still held. The release in the finally block
				// runs only after RedoTo returns.
				DxUndoManager.RedoTo(allRedos[action.Index]);
			}
			finally { ReleaseComPtrs(allRedos); }
		}
		/// <summary>
		/// Mirrors Redo for the undo stack, checking against a fresh GetUndoUnits enumeration
		/// before calling UndoTo.
		/// </summary>
		public void Undo(IUndoRedoAction action)
		{
			if(action == null)
			{
				Log.SendErrorWithStackTrace("'action' is null.");
				return;
			}
			if(action.UndoManager != this)
			{
				Log.SendErrorWithStackTrace("'action' is not owned by this undo manager.");
				return;
			}
			if(action.Type != UndoRedoActionType.UndoAction)
			{
				Log.SendErrorWithStackTrace("'action' is not an undo action.");
				return;
			}
			IntPtr[] allUndos = GetUndoUnits();
			bool exists = false;
			if(action.Index < allUndos.Length && action.Index >= 0)
				exists = action.Object == Marshal.GetObjectForIUnknown(allUndos[action.Index]);
			try
			{
				if (!exists)
				{
					Log.SendErrorWithStackTrace("'action' does not exist at the same position on the undo stack. Do not store references to IUndoRedoAction instances and use them later.");
					return;
				}
				DxUndoManager.UndoTo(allUndos[action.Index]);
			}
			finally { ReleaseComPtrs(allUndos); }
		}

		#endregion
		#region IUndoManager Members

		/// <summary>
		/// Returns entry 0 of the reversed list, or null when the stack is empty. It still wraps
		/// every unit on the stack to do so.
		/// </summary>
		public IUndoRedoAction LastRedoAction
		{
			get
			{
				IUndoRedoAction[] redos = GetRedoActions();
				if (redos.Length == 0)
					return null;
				return redos[0];
			}
		}
		public IUndoRedoAction LastUndoAction
		{
			get 
			{
				IUndoRedoAction[] undos = GetUndoActions();
				if (undos.Length == 0)
					return null;
				return undos[0];
			}
		}
		/// <summary>
		/// Counts the wrapper array, so units that could not be wrapped still count as null
		/// entries.
		/// </summary>
		public int RedoCount
		{
			get { return GetRedoActions().Length; }
		}
		public int UndoCount
		{
			get { return GetUndoActions().Length; }
		}

		/// <summary>
		/// A null action is passed on to the manager as null. Otherwise only MsParentUndoRedoAction
		/// wrappers are forwarded. Standard units and reflection-based wrappers are ignored without
		/// any log.
		/// </summary>
		public void DiscardFrom(IUndoRedoAction action)
		{
			if (action == null)
			{
				m_OleUndoManager.DiscardFrom(null);
				return;
			}
			MsParentUndoRedoAction parent = action as MsParentUndoRedoAction;
			if (parent == null)
				return;
			IOleParentUndoUnit oleParent = parent.Object as IOleParentUndoUnit;
			if (oleParent != null)
			{
				if (m_OleUndoManager != null)
					m_OleUndoManager.DiscardFrom((IOleUndoUnit)oleParent);
			}
		}

		#endregion
		#endregion
		#region UndoRedoAction

		/// <summary>
		/// Holds the owning manager together with the index and stack kind that
		/// UndoRedoActionsFromComEnum stamps after creation. Until stamped, Index is 0 and Type is
		/// the enum's default value. ToString returns Description.
		/// </summary>
		private abstract class UndoRedoAction : IUndoRedoAction, IUndoRedoActionAccess
		{
			private UndoManager m_UndoManager = null;
			private int m_Index;
			private UndoRedoActionType m_Type;

			#region CTOR...

			public UndoRedoAction(UndoManager undoManager)
				: base()
			{
				if (undoManager == null)
					throw new ArgumentNullException("undoManager");
				m_UndoManager = undoManager;
			}

			#endregion

			#region IUndoRedoAction Members

			public abstract string Description
			{
				get;
			}
			public abstract object Object
			{
				get;
			}

			#endregion
			#region Overrides...

			public override string ToString()
			{
				return this.Description;
			}

			#endregion

			#region IUndoRedoAction Members

			public IUndoManager UndoManager
			{
				get
				{
					return m_UndoManager;
				}
			}

			public int Index
			{
				get { return m_Index; }
			}

			public UndoRedoActionType Type
			{
				get { return m_Type; }
			}

			public void SetIndex(int value)
			{
				m_Index = value;
			}
			public void SetType(UndoRedoActionType value)
			{
				m_Type = value;
			}

			/// <summary>
			/// Returns the Owner only when the wrapped unit object implements IUndoUnitObject, and
			/// null for every other unit.
			/// </summary>
			public IUndoUnit UndoUnit
			{
				get
				{
					IUndoUnitObject unit = this.Object as IUndoUnitObject;
					if (unit == null)
						return null;
					return unit.Owner;
				}
			}

			#endregion
		}
		/// <summary>
		/// Wraps a unit reached through the interop IOleUndoUnit. Description calls GetDescription
		/// on every access, ignores its HRESULT and turns a null text into an empty string.
		/// </summary>
		private class MsStandardUndoRedoAction : UndoRedoAction
		{
			private IOleUndoUnit m_OleUndoUnit = null;

			#region CTOR...

			public MsStandardUndoRedoAction(UndoManager undoManager, IOleUndoUnit oleUndoUnit)
				: base(undoManager)
			{
				if (oleUndoUnit == null)
					throw new ArgumentNullException("oleUndoUnit");
				m_OleUndoUnit = oleUndoUnit;
			}

			#endregion

			#region IUndoRedoAction Members

			public override string Description
			{
				get
				{
					string desc;
					m_OleUndoUnit.GetDescription(out desc);
					if (desc == null)
						desc = string.Empty;
					return desc;
				}
			}
			public override object Object
			{
				get { return m_OleUndoUnit; }
			}

			#endregion
		}
		/// <summary>
		/// Same as MsStandardUndoRedoAction, for units reached through the interop
		/// IOleParentUndoUnit. It is the only wrapper type that DiscardFrom forwards.
		/// </summary>
		private class MsParentUndoRedoAction : UndoRedoAction
		{
			private IOleParentUndoUnit m_OleParentUndoUnit = null;

			#region CTOR...

			public MsParentUndoRedoAction(UndoManager undoManager, IOleParentUndoUnit oleParentUndoUnit)
				: base(undoManager)
			{
				if (oleParentUndoUnit == null)
					throw new ArgumentNullException("oleParentUndoUnit");
				m_OleParentUndoUnit = oleParentUndoUnit;
			}

			#endregion

			#region IUndoRedoAction Members

			public override string Description
			{
				get
				{
					string desc;
					m_OleParentUndoUnit.GetDescription(out desc);
					if (desc == null)
						desc = string.Empty;
					return desc;
				}
			}
			public override object Object
			{
				get { return m_OleParentUndoUnit; }
			}

			#endregion
		}
		/// <summary>
		/// Wraps a managed unit whose undo-unit interface is another declaration named by
		/// interfaceTypeName. The constructor rejects objects that do not implement that name, so
		/// later lookups by the same name find the interface.
		/// </summary>
		private class ReflectedStandardUndoRedoAction : UndoRedoAction
		{
			private object m_OleUndoUnit = null;
			private string m_InterfaceTypeName = null;
			private MethodInfo m_GetDescription = null;

			#region CTOR...

			public ReflectedStandardUndoRedoAction(UndoManager undoManager, object oleUndoUnit, string interfaceTypeName)
				: base(undoManager)
			{
				if(oleUndoUnit == null)
					throw new ArgumentNullException("oleUndoUnit");
				if(DevExpress.SolriNex.Core.SolriNex.StrUtil.IsNullOrEmpty(interfaceTypeName))
					throw new ArgumentException("'interfaceTypeName' is null or empty.", "interfaceTypeName");
				Type managedUndoUnit = oleUndoUnit.GetType().GetInterface(interfaceTypeName, false);
				if (managedUndoUnit == null)
					throw new ArgumentException(String.Format("'{0}' does not implement '{1}'.", oleUndoUnit.GetType().FullName, interfaceTypeName), "oleUndoUnit");
				m_OleUndoUnit = oleUndoUnit;
				m_InterfaceTypeName = interfaceTypeName;
			}

			#endregion

			#region Private...

			/// <summary>
			/// Maps the interface's GetDescription to the implementing method with GetInterfaceMap,
			/// so an explicit implementation can still be invoked on the object. A found method is
			/// cached; a failed lookup leaves the field null and is tried again on the next call.
			/// </summary>
			private MethodInfo GetDescriptionMethod()
			{
				if (m_GetDescription == null)
				{
					Type type = m_OleUndoUnit.GetType();
					if(type != null)
					{
						Type interfaceType = type.GetInterface(m_InterfaceTypeName);
						if(interfaceType != null)
						{
							InterfaceMapping mapping = type.GetInterfaceMap(interfaceType);
							for(int i = 0; i < mapping.InterfaceMethods.Length; i++)
							{
								if(mapping.InterfaceMethods[i].Name == "GetDescription")
								{
									m_GetDescription = mapping.TargetMethods[i];
									break;
								}
							}
						}
					}
				}
				return m_GetDescription;
			}

			#endregion

			#region IUndoRedoAction Members

			public override string Description
			{
				get
				{
					MethodInfo getDescription = GetDescriptionMethod();
					if (getDescription == null)
					{
						Log.SendErrorWithStackTrace("Could not find IOleUndoUnit.GetDescription() method on '{0}'.", m_OleUndoUnit.GetType().FullName);
						return string.Empty;
					}
					ParameterInfo[] parameters = getDescription.GetParameters();
					Type[] types = new Type[parameters.Length];
					for (int i = 0; i < parameters.Length; i++)
						types[i] = parameters[i].ParameterType;

					// Two shapes are accepted: a parameterless method returning string, or an
					// int-returning method with one by-ref string parameter, as in the COM
					// out-parameter form. In the second shape, Invoke writes the by-ref value back
					// into parametersToCall, which is why element 0 is read afterwards. Any other
					// shape is logged and gives an empty string.
					if(getDescription.ReturnType == typeof(string) && parameters.Length == 0)
					{
						object resultObject = getDescription.Invoke(m_OleUndoUnit, null);
						if(resultObject == null || resultObject.GetType() != typeof(string))
							return string.Empty;
						return (string)resultObject;
					}
					if (getDescription.ReturnType == typeof(int) && parameters.Length == 1 && types[0].IsByRef && types[0].GetElementType() == typeof(string))
					{
						object[] parametersToCall = { null };
						getDescription.Invoke(m_OleUndoUnit, parametersToCall);
						if (parametersToCall[0] == null || parametersToCall[0].GetType() != typeof(string))
							return string.Empty;
						return (string)(parametersToCall[0]);
					}
					Log.SendErrorWithStackTrace("Could not understand IOleUndoUnit.GetDescription() method on '{0}'.", m_OleUndoUnit.GetType().FullName);
					return string.Empty;
				}
			}
			public override object Object
			{
				get { return m_OleUndoUnit; }
			}

			#endregion
		}
		/// <summary>
		/// Mirrors ReflectedStandardUndoRedoAction for parent units, with the same two accepted
		/// GetDescription shapes and the same caching of the mapped method.
		/// </summary>
		private class ReflectedParentUndoRedoAction : UndoRedoAction
		{
			private object m_OleParentUndoUnit = null;
			private string m_InterfaceTypeName = null;
			private MethodInfo m_GetDescription;

			#region CTOR...

			public ReflectedParentUndoRedoAction(UndoManager undoManager, object oleParentUndoUnit, string interfaceTypeName)
				: base(undoManager)
			{
				if (oleParentUndoUnit == null)
					throw new ArgumentNullException("oleParentUndoUnit");
				if (DevExpress.SolriNex.Core.SolriNex.StrUtil.IsNullOrEmpty(interfaceTypeName))
					throw new ArgumentException("'interfaceTypeName' is null or empty.", "interfaceTypeName");
				Type managedUndoUnit = oleParentUndoUnit.GetType().GetInterface(interfaceTypeName);
				if (managedUndoUnit == null)
					throw new ArgumentException(String.Format("'{0}' does not implement '{1}'.", oleParentUndoUnit.GetType().FullName, interfaceTypeName), "oleUndoUnit");
				m_OleParentUndoUnit = oleParentUndoUnit;
				m_InterfaceTypeName = interfaceTypeName;
			}

			#endregion

			#region Private...

			private MethodInfo GetDescriptionMethod()
			{
				if (m_GetDescription == null)
				{
					Type type = m_OleParentUndoUnit.GetType();
					if (type != null)
					{
						Type interfaceType = type.GetInterface(m_InterfaceTypeName);
						if (interfaceType != null)
						{
							InterfaceMapping mapping = type.GetInterfaceMap(interfaceType);
							for (int i = 0; i < mapping.InterfaceMethods.Length; i++)
							{
								if (mapping.InterfaceMethods[i].Name == "GetDescription")
								{
									m_GetDescription = mapping.TargetMethods[i];
									break;
								}
							}
						}
					}
				}
				return m_GetDescription;
			}

			#endregion

			#region IUndoRedoAction Members

			public override string Description
			{
				get
				{
					MethodInfo getDescription = GetDescriptionMethod();
					if (getDescription == null)
					{
						Log.SendErrorWithStackTrace("Could not find IOleParentUndoUnit.GetDescription() method on '{0}'.", m_OleParentUndoUnit.GetType().FullName);
						return string.Empty;
					}
					ParameterInfo[] parameters = getDescription.GetParameters();
					Type[] types = new Type[parameters.Length];
					for (int i = 0; i < parameters.Length; i++)
						types[i] = parameters[i].ParameterType;

					if (getDescription.ReturnType == typeof(string) && parameters.Length == 0)
					{
						object resultObject = getDescription.Invoke(m_OleParentUndoUnit, null);
						if (resultObject == null || resultObject.GetType() != typeof(string))
							return string.Empty;
						return (string)resultObject;
					}
					if (getDescription.ReturnType == typeof(int) && parameters.Length == 1 && types[0].IsByRef && types[0].GetElementType() == typeof(string))
					{
						object[] parametersToCall = { null };
						getDescription.Invoke(m_OleParentUndoUnit, parametersToCall);
						if (parametersToCall[0] == null || parametersToCall[0].GetType() != typeof(string))
							return string.Empty;
						return (string)(parametersToCall[0]);
					}
					Log.SendErrorWithStackTrace("Could not understand IOleParentUndoUnit.GetDescription() method on '{0}'.", m_OleParentUndoUnit.GetType().FullName);
					return string.Empty;
				}
			}
			public override object Object
			{
				get { return m_OleParentUndoUnit; }
			}

			#endregion
		}
		/// <summary>
		/// Lets the manager stamp index and stack kind on a freshly created wrapper while
		/// IUndoRedoAction exposes them read-only. Only wrappers that implement this interface get
		/// stamped.
		/// </summary>
		internal interface IUndoRedoActionAccess
		{
			void SetIndex(int value);
			void SetType(UndoRedoActionType value);
			object Object { get; }
		}

		#endregion
	}
}
