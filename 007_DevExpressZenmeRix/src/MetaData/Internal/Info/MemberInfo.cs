/*
 * Base class for members declared on a type: it stores the declaring TypeInfo, takes the module
 * from it, and turns the attribute tokens a subclass supplies into cached CustomAttributeInfo
 * objects. IsDefined and IsDynamic search those cached attributes by name. Subclasses implement
 * Clone to bind the same row to another declaring type.
 */
using System; 
using System.Collections.Generic;

using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.MemberInfo
	//
	//////////////////////////////////////////////////
	internal abstract class MemberInfo : ModuleItem, IMemberInfo
	{
		//////////////////////////////////////////////////
		//
		// Constants.
		//

		public const string STR_SystemRuntimeCompilerServicesDynamicAttribute =
			@"System.Runtime.CompilerServices.DynamicAttribute";

		//////////////////////////////////////////////////
		//
		// Fields.
		//

		protected DevExpress.ZenmeRix.MetaData.Internal.Info.CustomAttributeInfo[] m_CustomAttributes;
		/// <summary>
		/// Declaring type given to the constructor; it also supplies the module handed to the base
		/// class.
		/// </summary>
		private TypeInfo m_ParentType;


		//////////////////////////////////////////////////
		//
		// Protected methods.
		//

		internal abstract MemberInfo Clone(TypeInfo type);


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public MemberInfo(MetaDataScope scope, uint token, TypeInfo type)
			: base(scope, token, type.Module)
		{
			if (type == null)
				throw new System.ArgumentNullException(@"type");
			this.m_ParentType = type;
		}

		public MemberInfo(MetaDataScope scope, MetaDataTableRow row, TypeInfo type)
			: base(scope, row, type.Module)
		{
			if (type == null)
				throw new System.ArgumentNullException(@"type");
			this.m_ParentType = type;
		}


		//////////////////////////////////////////////////
		//
		// Custom attributes.
		//

		protected virtual List<uint> GetCustomAttributes()
		{
			// Default for members that keep no attribute tokens, giving an empty attribute array.
			return new List<uint>();
		}

		protected void LoadCustomAttributes()
		{
			List<uint> cas = GetCustomAttributes() as List<uint>;

			int count = cas.Count;

			this.m_CustomAttributes =
				new DevExpress.ZenmeRix.MetaData.Internal.Info.CustomAttributeInfo[count];

			// Each token is resolved through the module, in the order the subclass listed them.
			for (int index = 0; index < count; index++)
				this.m_CustomAttributes[index] = Module.GetCustomAttribute(cas[index]);
		}

		public ICustomAttributeInfo[] GetCustomAttributes(bool inherited)
		{
			if (this.m_CustomAttributes == null)
				LoadCustomAttributes();

			if (this.m_CustomAttributes == null)
				return null;

			return this.m_CustomAttributes;
		}

		/// <summary>
		/// The match is an exact string comparison with each attribute's Name, and the inherited
		/// flag does not change which attributes are searched.
		/// </summary>
		public bool IsDefined(string attribute, bool inherited)
		{
			ICustomAttributeInfo[] attributes = GetCustomAttributes(inherited);

			foreach (ICustomAttributeInfo ca in attributes)
			{
				if (ca.Name == attribute)
					return true;
			}

			return false;
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		internal TypeInfo ParentType
		{
			get { return this.m_ParentType; }
		}

		ITypeInfo IMemberInfo.ParentType
		{
			get { return this.m_ParentType; }
		}

		public virtual bool IsDynamic
		{
			// True when an attribute whose Name equals the DynamicAttribute constant is present;
			// subclasses may override this default.
			get { return IsDefined(STR_SystemRuntimeCompilerServicesDynamicAttribute, false); }
		}
	}
}
