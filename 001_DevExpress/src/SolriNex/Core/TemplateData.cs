/*
 * Holds one template's expansion text, its flags, a priority and a context selection. It also
 * keeps a ContextNode tree derived from the selected contexts, which ContextMatches and the
 * readable-context text rely on. The tree itself is not serialized, so SetContext, the
 * deserializing constructor and Clone each rebuild it from the selected list. Instances compare by
 * Priority, and TemplateDataCollection uses that comparison when it sorts.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections.Specialized;
        using System.ComponentModel;
    using System.Runtime.Serialization;

	[Serializable]
        [EditorBrowsable(EditorBrowsableState.Never)]

	public class TemplateData : ISerializable, ICloneable, IComparable
	{
		private string _Expansion;
		private bool _AutoTerminator;
        private bool _SuppressLastChar;
		private bool _UseDoubleEqualsInsideParens;
		private ContextPickerData _Context;
		private int _Priority;
		private StringCollection _UsingClause;
        /// <summary>
        /// After the default constructor this is null even though _Context is set, so a new
        /// instance has no selected-context requirement until SetContext runs.
        /// </summary>
        private ContextNode _ContextRoot;

		public TemplateData()
		{
			_Expansion = string.Empty;
			_Context = new ContextPickerData();
			_UsingClause = new StringCollection();
		}

		private TemplateData(SerializationInfo info, StreamingContext context)
		{
			_Expansion = info.GetString("_Expansion");
			// Both read and write use the key "_IsExpression", so existing serialized data depends
			// on that key rather than on the field name.
			_AutoTerminator = info.GetBoolean("_IsExpression");
			_UseDoubleEqualsInsideParens = info.GetBoolean("_UseDoubleEqualsInsideParens");
			_Priority = info.GetInt32("_Priority");
			_Context = (ContextPickerData)info.GetValue("_Context", typeof(ContextPickerData));
            // The context tree is not stored, so it is rebuilt here from the deserialized selected
            // contexts.
            _ContextRoot = _Context != null ? new ContextNode(_Context.Selected) : null;
            _UsingClause = (StringCollection)info.GetValue("_UsingClause", typeof(StringCollection));
            _SuppressLastChar = info.GetBoolean("_SuppressLastChar");
		}

        /// <summary>
        /// Passes each selected and excluded context name through RenameContext in place, replacing
        /// the one listed old name and leaving all others unchanged.
        /// </summary>
        private void CheckRenamedContexts()
        {
            int index;
            for (index = 0; index < _Context.Selected.Count; index++)
                _Context.Selected[index] = RenameContext(_Context.Selected[index]);
            for (index = 0; index < _Context.Excluded.Count; index++)
                _Context.Excluded[index] = RenameContext(_Context.Excluded[index]);
        }
        /// <summary>
        /// Identity decorator used by ReadableContext, so context names appear unchanged in that
        /// text.
        /// </summary>
        private string DefaultNameDecorator(string name, string path)
        {
        	return name;
        }
        private string RenameContext(string text)
        {
            if (text == "System\\AutoFill Active")
                return "System\\Intellassist Active";
            return text;
        }
#region ISerializable Members
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("_Expansion", _Expansion);
			info.AddValue("_IsExpression", _AutoTerminator);
			info.AddValue("_SuppressLastChar", _SuppressLastChar);
			info.AddValue("_UseDoubleEqualsInsideParens", _UseDoubleEqualsInsideParens);
			info.AddValue("_Priority", _Priority);
			info.AddValue("_Context", _Context);
			info.AddValue("_UsingClause", _UsingClause);
		}
#endregion

#region ICloneable Members
		object ICloneable.Clone()
		{
			return Clone();
		}
		
		public TemplateData Clone()
		{
			// Starting from the default constructor gives the copy its own StringCollection for
			// the using clause.
			TemplateData result = new TemplateData();
			result._Expansion = _Expansion;
            result._SuppressLastChar = _SuppressLastChar;
            result._AutoTerminator = _AutoTerminator;
			result._UseDoubleEqualsInsideParens = _UseDoubleEqualsInsideParens;
			result._Priority = _Priority;
			// SetContext stores a clone of the context and builds a fresh tree, so the copy does
			// not share _Context with this instance. A null context stays null.
			result.SetContext(_Context);
			// Copying through an array fills the copy's own collection with the same strings
			// instead of sharing this instance's StringCollection.
			string[] tempArray = new string[_UsingClause.Count];
			_UsingClause.CopyTo(tempArray, 0);
			result._UsingClause.AddRange(tempArray);
			return result;
		}

		int IComparable.CompareTo(object obj)
		{
			// A null argument returns -1, which places this instance before null; an argument of
			// any other type throws ArgumentException.
			if (obj == null)
				return -1;
			if (obj.GetType() != typeof(TemplateData))
				throw new ArgumentException(string.Format("obj must be of type \"{0}\"", typeof(TemplateData).FullName));
			// Lower Priority sorts first: comparing priority 1 with priority 5 gives a negative
			// result.
			return _Priority.CompareTo(((TemplateData)obj).Priority);
		}
#endregion
		public override string ToString()
		{
			return ReadableContext;
		}

        /// <summary>
        /// When ContextRoot is null there is no selected-context requirement. The excluded list is
        /// evaluated whenever a context is set. The result is true only when both checks pass.
        /// </summary>
        public bool ContextMatches()
        {
            bool contextSatisfied;
            if (_ContextRoot != null)
                contextSatisfied = _ContextRoot.IsSatisfied();
            else
                contextSatisfied = true;
            bool excludedSatisfied = _Context != null ? SolriNex.Context.Satisfied(_Context.Excluded, false) : true;
            if (contextSatisfied)
                return excludedSatisfied;
            return false;
        }
        
        /// <summary>
        /// Returns empty text when no context tree exists, which includes a default-constructed
        /// instance before SetContext is called.
        /// </summary>
        public string GetReadableContext(ContextNameDecorator decorator)
        {
			if (_ContextRoot != null)
				return _ContextRoot.GetReadableContext(_Context, decorator);
			return string.Empty;
        }

		public void SetContext(ContextPickerData context)
		{
			// A null argument clears both the context and its tree, which leaves ContextMatches
			// with no selected-context requirement.
			if (context == null)
			{
				_Context = context;
				_ContextRoot = null;
			}
			else
			{
				// The stored context is a clone, but the tree is built from the argument's own
				// selected list.
				_Context = context.Clone();
				_ContextRoot = new ContextNode(context.Selected);
			}
		}

        #region Properties
		public string Expansion
		{
			get
			{
				return _Expansion;
			}
			set
			{
				if (_Expansion == value)
					return;
				_Expansion = value;
			}
		}
        public bool SuppressLastChar
        {
            get
            {
                return _SuppressLastChar;
            }
            set
            {
                if (_SuppressLastChar == value)
                    return;
                _SuppressLastChar = value;

            }
        }

		public bool AutoTerminator
		{
			get
			{
				return _AutoTerminator;
			}
			set
			{
				if (_AutoTerminator == value)
					return;
				_AutoTerminator = value;
                
			}
		}
		public bool UseDoubleEqualsInsideParens
		{
			get
			{
				return _UseDoubleEqualsInsideParens;
			}
			set
			{
				if (_UseDoubleEqualsInsideParens == value)    
					return;
				_UseDoubleEqualsInsideParens = value;
			}
		}
		public ContextPickerData Context
		{
			get
            {
                
                return _Context;
            }
		}
		public string ReadableContext
		{
			get
			{
				return GetReadableContext(new ContextNameDecorator(DefaultNameDecorator));
			}
		}
		public int Priority
		{
			get
			{
				return _Priority;
			}
			set
			{
				if (_Priority == value)
					return;
				_Priority = value;
			}
		}
		public StringCollection UsingClause
		{
			get
			{ 
				return _UsingClause;
			}
			set
			{
				_UsingClause = value;
			}
		}

        public ContextNode ContextRoot
        {
            get
            {
                return _ContextRoot;
                
            }
        }
        #endregion
    }
}
