/*
 * Exposes assembly lookups as a named service by passing each call on to AssemblyManager, with
 * three hidden collections read from the loader engine. The service keeps no state of its own, and
 * its initialize and finalize hooks do nothing. The only logic of its own is GetCustomAttribute.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using System.Reflection;

namespace DevExpress.SolriNex.Core
{
	public sealed class AssemblyServices : Service
	{
		internal AssemblyServices()
		{
		}

		protected internal override void InitializeService(InitializeCause cause)
		{
		}
		protected internal override void FinalizeService(FinalizeCause cause)
		{
		}
		protected internal override string Name
		{
			// The name this service is registered and looked up under.
			get { return "Assembly"; }
		}
		public void RegisterAssembly(Assembly assembly)
		{
			AssemblyManager.RegisterAssembly(assembly);
		}

		public ZenmeRixAssembly[] Assemblies(ZenmeRixAssemblyType assemblyType)
		{
			return AssemblyManager.GetAssemblies(assemblyType);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public IPlugInAssemblyCollection EvaluationAssemblies
		{
			get { return SolriNex.LoaderEngine.EvaluationAssemblies; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public IPlugInAssemblyCollection ExpiredAssemblies
		{
			get { return SolriNex.LoaderEngine.ExpiredAssemblies; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public IPlugInAssemblyCollection FutureAssemblies
		{
			get { return SolriNex.LoaderEngine.FutureAssemblies; }
		}

		public object GetCustomAttribute(Assembly assembly, Type attributeType)
		{
			// Inherited attributes are not searched because of the false argument.
			object[] list = assembly.GetCustomAttributes(attributeType, false);
			// Returns null when the attribute is absent; when it appears more than once, only the
			// first entry returned is used.
			if (list == null || list.Length == 0)
				return null;
			else
				return list[0] as object;
		}

		public ZenmeRixAssembly[] CoreAssemblies()
		{
			return AssemblyManager.CoreAssemblies();
		}

		public ZenmeRixAssembly[] SystemPlugInAssemblies()
		{
			return AssemblyManager.SystemPlugInAssemblies();
		}

		public ZenmeRixAssembly[] PlugInAssemblies()
		{
			return AssemblyManager.PlugInAssemblies();
		}

		/// <summary>
		/// Looks up a single assembly by name through AssemblyManager.GetAssembly.
		/// </summary>
		public ZenmeRixAssembly this[string name]
		{
			get { return AssemblyManager.GetAssembly(name); }
		}
		/// <summary>
		/// Overload taking the older SolriNexAssemblyType. It is marked obsolete next to the
		/// ZenmeRixAssemblyType overload.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete]
		public ZenmeRixAssembly[] Assemblies(SolriNexAssemblyType assemblyType)
		{
			return AssemblyManager.GetAssemblies(assemblyType);
		}
	}
}
