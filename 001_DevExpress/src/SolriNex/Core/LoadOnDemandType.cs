/*
 * Abstract handle for a type that may not be loaded yet. It starts as a proxy with no real type,
 * and reading RealType asks the loader to demand the package named by DemandType and UniqueID.
 * That demand is expected to call SetRealType. Subclasses supply those identifiers and can call
 * public static methods on a type by name through reflection.
 */
using System;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	public abstract class LoadOnDemandType
	{
		private Type _RealType;

		public LoadOnDemandType(Type type)
		{
			_RealType = type;
		}
		public LoadOnDemandType()
		{}

		// This is a protected method because classes expose explicit methods
		// that resolve into calling static methods on actual types.
		protected object CallStaticMethod(Type type, string methodName)
		{
			return CallStaticMethod(type, methodName, null);
		}
		protected object CallStaticMethod(Type type, string methodName, object[] parameters)
		{
			// The method must be public, static and declared on the type itself, since
			// DeclaredOnly leaves out inherited statics. Type.GetMethod also throws
			// AmbiguousMatchException when several such overloads share the name.
			System.Reflection.MethodInfo methodInfo = GetMethodInfo(type, methodName);
			// A null argument array counts as zero arguments. A method taking two parameters
			// called with one argument throws ArgumentException reporting 2 expected and 1 passed.
			int calledParams = 0;
			if(parameters != null)
				calledParams = parameters.Length;
			int methodNeed = methodInfo.GetParameters().Length;

			if(calledParams != methodNeed)
				throw new ArgumentException(string.Format("{0}.{1} method is expecting {2} parameters, however {3} arguments were passed.",
					type.FullName,methodName,methodNeed,calledParams),"type");
			// The null target makes this a static call.
			return methodInfo.Invoke(null, parameters);
		}
		private System.Reflection.MethodInfo GetMethodInfo(Type type, string methodName)
		{
			System.Reflection.MethodInfo method = type.GetMethod(methodName, System.Reflection.BindingFlags.DeclaredOnly|System.Reflection.BindingFlags.Static|System.Reflection.BindingFlags.Public);
			if(method == null)
				throw new ArgumentException(string.Format("parameter, \"type\" ({0}) does not provide a public, static \"{1}\" method.",type.FullName,methodName),"type");
			return method;
		}

		internal void SetRealType(Type type)
		{
			_RealType = type;
		}
		internal bool IsProxy()
		{
			return _RealType == null;
		}
		// Retrieves the type of the class by loading it
		// if it hasn't been loaded yet. *Blocks*
		public Type RealType
		{
			get 
			{
				if(_RealType == null)
				{
					SolriNex.LoaderEngine.Demand(DemandType, UniqueID);
					// Checked again because the demand may finish without the package registering
					// this type.
					if(_RealType == null)
						throw new DemandLoadException(string.Format("Demand-loaded {0} ({1}) was not found after associated package load.", ClassName, UniqueID));
				}
				return _RealType;
			}
		}

		protected abstract string ClassName     { get; }
		protected abstract DemandType DemandType { get; }
		protected abstract string UniqueID      { get; }
	}
}
