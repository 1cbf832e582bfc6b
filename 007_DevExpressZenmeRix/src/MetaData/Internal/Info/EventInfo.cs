/*
 * Wraps one event row of the metadata tables as an IEventInfo bound to its declaring TypeInfo.
 * Both constructors keep the row and point its ParentInfo back at this wrapper. The event type and
 * the add, remove and fire accessors are each resolved on first access and cached: accessor tokens
 * from the row are looked up among the declaring type's methods, and a nil token leaves that
 * accessor null. IsStatic and Visibility are worked out from those accessors rather than stored on
 * the event row.
 */
using System;
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.EventInfo
	//
	//////////////////////////////////////////////////
	internal class EventInfo
		: MemberInfo, IEventInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataEventRow m_Row;

		/// <summary>
		/// Accessor caches; each stays null until its property is read, and stays null when the row
		/// holds a nil token for it.
		/// </summary>
		private IMethodInfo m_AddMethod;
		private IMethodInfo m_RemoveMethod;
		private IMethodInfo m_FireMethod;

		private ITypeInfo m_Type;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public EventInfo(
			MetaDataScope scope,
			uint token,
			TypeInfo type
			)
			: base(scope, token, type)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataEventRow;
			this.m_Row.ParentInfo = this;
		}

		public EventInfo(
			MetaDataScope scope,
			MetaDataTableRow row,
			TypeInfo type)
			: base(scope, row, type)
		{
			this.m_Row = row as MetaDataEventRow;
			this.m_Row.ParentInfo = this;
		}


		//////////////////////////////////////////////////
		//
		// Private methods.
		//

		private void LoadAddMethod()
		{
			if (MetaDataToken.IsNilToken(this.m_Row.AddMethod))
				return;

			// GetMethod scans the declaring type's Methods for a matching token, so the accessor
			// must be declared on ParentType to be found.
			this.m_AddMethod = ParentType.GetMethod(this.m_Row.AddMethod);
		}

		private void LoadRemoveMethod()
		{
			if (MetaDataToken.IsNilToken(this.m_Row.RemoveMethod))
				return;

			this.m_RemoveMethod = ParentType.GetMethod(this.m_Row.RemoveMethod);
		}

		private void LoadFireMethod()
		{
			if (MetaDataToken.IsNilToken(this.m_Row.FireMethod))
				return;

			this.m_FireMethod = ParentType.GetMethod(this.m_Row.FireMethod);
		}

		private void LoadType()
		{
			this.m_Type = Module.GetType(this.m_Row.Type);
			// A type given by a type specification is handed the declaring type as its owner.
			if (this.m_Type is TypeSpecInfo)
				(this.m_Type as TypeSpecInfo).SetOwner(ParentType);
		}

		internal override MemberInfo Clone(TypeInfo type)
		{
			// The clone shares the row, and its constructor repoints the row's ParentInfo to the
			// clone.
			return new EventInfo(
				base.Scope,
				this.m_Row,
				type
				);
		}


		//////////////////////////////////////////////////
		//
		// Public methods.
		//

		public override void BuildDisplayText(StringBuilder builder,
			DisplayTextOptions options)
		{
			builder.Append(this.m_Row.Name);
			builder.Append(@" : ");
			(Type as IDisplayableItem).BuildDisplayText(builder, options);
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		public override string Name
		{
			get { return this.m_Row.Name; }
		}

		public ITypeInfo Type
		{
			get
			{
				if (this.m_Type == null)
					LoadType();
				return this.m_Type;
			}
		}

		public IMethodInfo AddMethod
		{
			get
			{
				if (this.m_AddMethod == null)
				{
					if (!MetaDataToken.IsNilToken(this.m_Row.AddMethod))
						LoadAddMethod();
				}

				return this.m_AddMethod;
			}
		}

		public IMethodInfo RemoveMethod
		{
			get
			{
				if (this.m_RemoveMethod == null)
				{
					if (!MetaDataToken.IsNilToken(this.m_Row.RemoveMethod))
						LoadRemoveMethod();
				}

				return this.m_RemoveMethod;
			}
		}

		public IMethodInfo FireMethod
		{
			get
			{
				if (this.m_FireMethod == null)
				{
					if (!MetaDataToken.IsNilToken(this.m_Row.FireMethod))
						LoadFireMethod();
				}

				return this.m_FireMethod;
			}
		}

		public bool IsStatic
		{
			get
			{
				// Only the add and remove accessors are consulted, so an event whose only static
				// accessor is the fire method reports false.
				return
					(AddMethod  != null && AddMethod.IsStatic ||
					 RemoveMethod != null && RemoveMethod.IsStatic);
			}
		}

		public Visibility Visibility
		{
			get
			{
				// Visibility comes from the first accessor present in the order add, remove, fire;
				// with no accessors the event is NotReferenceable.
				if (AddMethod != null)
					return AddMethod.Visibility;
				if (RemoveMethod != null)
					return RemoveMethod.Visibility;
				if (FireMethod != null)
					return FireMethod.Visibility;

				return Visibility.NotReferenceable;
			}
		}
	}
}
