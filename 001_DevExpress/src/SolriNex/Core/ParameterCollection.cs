/*
 * Holds an ordered list of Parameter objects and fills their values by position from a CSV string,
 * a string array or a StringCollection. Each AssignValues overload first clears every value and
 * records the raw input in All. It then logs a warning when the argument count falls outside the
 * range from the number of non-optional parameters to the total, and assigns only as many values
 * as both sides have. The typed getters look a parameter up by name and return the default unless
 * it is present with a non-null value.
 */
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class ParameterCollection : System.Collections.CollectionBase, ICloneable 
	{
		/// <summary>
		/// For array inputs this is rebuilt as CSV; a null array leaves the previous text in place.
		/// </summary>
		private string _All;
		#region Constructors
		public ParameterCollection() 
		{
		}

		/// <summary>
		/// Null entries are skipped, so Count can be smaller than parameters.Length.
		/// </summary>
		public ParameterCollection( Parameter[] parameters ) 
		{
			if( parameters == null )
				throw new ArgumentNullException( "parameters" );
			for( int i = 0; i < parameters.Length; ++i )
				if( parameters[i] != null )
					List.Add( parameters[i] );
		}
		#endregion

		#region Validation
		private int GetNonOptionalParameterCount()
		{
			int nonOptionalParameterCount = 0;
			foreach( Parameter param in this )
				if( !param.Optional )
					nonOptionalParameterCount++;
			return nonOptionalParameterCount;
		}
		private void ValidateAssignedParameterCount( int assignedParamterCount )
		{
			int minParameters = GetNonOptionalParameterCount();
			int maxParameters = Count;
			// Example: three parameters, one optional, gives min 2 and max 3; assigning 1 or 4
			// values logs a warning, but the assignment still goes ahead.
			if( assignedParamterCount < minParameters || assignedParamterCount > maxParameters )
			{
				// When no parameter is optional, min equals max and the single-count message is
				// used.
				if( minParameters < maxParameters )
					Diagnostics.Commands.Log.SendWarningWithStackTrace( "An invalid number of parameters were assigned to a parameter collection. Expected between '{0}' and '{1}' but it was '{2}'.", minParameters, maxParameters, assignedParamterCount );					
				else
					Diagnostics.Commands.Log.SendWarningWithStackTrace( "An invalid number of parameters were assigned to a parameter collection. Expected was '{0}' but it was '{1}'.", maxParameters, assignedParamterCount );
			}
		}
		#endregion
		#region Overrides
		protected override void OnValidate( object value ) 
		{
			if( value == null )
				throw new System.ArgumentNullException("value");
			else if( !(value is Parameter) )
				throw new System.ArgumentException("value must be of type Parameter");
		}
		#endregion

		#region Public Methods
		public void Add( Parameter value ) 
		{
			List.Add(value);
		}
		public bool Contains( Parameter value ) 
		{
			return List.Contains(value);
		}
		public bool Contains( string name ) 
		{
			int index = IndexOf(name);
			// A parameter that exists but has a null Value counts as absent, so the getters fall
			// back to their defaults.
			return (index >= 0 && this[index].Value != null);
		}
		public string GetString( string parameterName, string defaultValue )
		{
			string result = defaultValue;
			if ( Contains( parameterName ) )
				result = this[parameterName].ValueAsStr.Trim();
			// Strips one pair of surrounding double quotes, e.g. "abc" in quotes becomes abc. A
			// lone quote of length 1 is kept. The default is checked too, but only a found value
			// is trimmed.
			if( (result != null) && (result.Length > 1) && (result[0] == '"') && (result[result.Length - 1] == '"') )
				result = result.Substring( 1, result.Length - 2 );
			return result;
		}
		public string GetString( string parameterName )
		{
			return GetString( parameterName, string.Empty);
		}
		public int GetInt( string parameterName, int defaultValue )
		{
			int result = defaultValue;
			if ( Contains( parameterName ) )
				result = this[parameterName].ValueAsInt;
			return result;
		}
		public int GetInt( string parameterName )
		{
			return GetInt( parameterName, 0 );
		}
		public bool GetBool( string parameterName, bool defaultValue )
		{
			bool result = defaultValue;
			if ( Contains( parameterName ) )
				result = this[parameterName].ValueAsBool;
			return result;
		}
		public bool GetBool( string parameterName )
		{
			return GetBool( parameterName, false );
		}

        public int IndexOf(Parameter value) 
		{
			return List.IndexOf(value);
		}

		public int IndexOf( string name )
		{
			// Uses string ==, so matching is exact and case-sensitive, and the first match wins.
			for( int i = 0; i < Count; ++i )
				if( this[i].Name == name )
					return i;
			return -1;
		}

		public void Insert(int index, Parameter value) 
		{
			List.Insert(index, value);
		}

		public void Remove(Parameter value) 
		{
			List.Remove(value);
		}
		public Parameter this[int index] 
		{
			get { return (Parameter)List[index]; }
		}
		public Parameter this[string name] 
		{
			get 
			{
				for( int i = 0; i < Count; ++i )
					if( ((Parameter)List[i]).Name == name )
						return (Parameter)List[i];
				// Returns null when no name matches; the getters only index by name after Contains
				// has found it.
				return null;
			}
		}

		internal void AssignValues( string values )
		{
			_All = values;
			ClearValues();
			// A null or empty input leaves every value cleared, but All still records it.
			if ( SolriNex.StrUtil.IsNullOrEmpty( values) )
				return;
			string[] args = SolriNex.StrUtil.ParseCSV( values );
			ValidateAssignedParameterCount( args.Length);
			// Example: two parameters and "a,b,c" log a warning, then assign a and b, and the
			// extra c is ignored.
			int minCount = Math.Min( Count, args.Length );
			for( int i = 0; i < minCount; ++i )
				this[i].AssignValue( args[i] );
		}

		internal void AssignValues( string[] values )
		{
			ClearValues();
			if ( values == null )
				return;
			_All = SolriNex.StrUtil.ConvertToCSV( values );
			ValidateAssignedParameterCount( values.Length);
			int minCount = Math.Min( Count, values.Length );
			for( int i = 0; i < minCount; ++i )
				this[i].AssignValue( values[i] );
		}
		internal void AssignValues( System.Collections.Specialized.StringCollection values )
		{
			ClearValues();
			if ( values == null )
				return;
			// Copied into an array so the same CSV conversion and assignment steps apply.
			string[] _values = new String[values.Count];
			values.CopyTo( _values, 0 );
			_All = SolriNex.StrUtil.ConvertToCSV( _values );
			ValidateAssignedParameterCount( _values.Length);
			int minCount = Math.Min( Count, _values.Length );
			for( int i = 0; i < minCount; ++i )
				this[i].AssignValue( _values[i] );
		}
		internal void ClearValues()
		{
			for( int i = 0; i < Count; ++i )
				this[i].ClearValue();
		}
		public void Assign( string values )
		{
			AssignValues( values );
		}
		public string All
		{
			get{return _All; }
		}
		/// <summary>
		/// Each Parameter is cloned through its own Clone, but All is not copied, so it is null on
		/// the copy.
		/// </summary>
		public ParameterCollection Clone()
		{
			ParameterCollection result = new ParameterCollection();
			for ( int i = 0; i < Count; i++)
				result.Add( this[i].Clone( ));
			return result;
		}
		#endregion
		#region ICloneable Members

		object ICloneable.Clone()
		{
			return Clone();
		}

		#endregion
    }
}
