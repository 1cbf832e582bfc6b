/*
 * Keeps named objects in a dictionary and owns the disposable ones. Storing a value under a name
 * already in use disposes the old value first, and disposing the storage disposes every disposable
 * value and empties it. RemoveObject hands the value back without disposing it.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Runtime.Remoting;

using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	public sealed class DocumentStorage : DisposableObject, IEnumerable
	{
		private HybridDictionary _Objects;

        internal DocumentStorage()
        {
			_Objects = new HybridDictionary();
        }

        protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				foreach(object item in _Objects.Values)
				{
					if(item is IDisposable)
						(item as IDisposable).Dispose();
				}
				_Objects.Clear();
			}
        }

		/// <summary>
		/// The indexer setter also comes here, so assigning through it disposes a disposable value
		/// already stored under that name.
		/// </summary>
		public void AttachObject(string name, object value)
		{
			if(_Objects.Contains(name))
			{
				object objOld = _Objects[name];
				if(objOld is IDisposable)
					(objOld as IDisposable).Dispose();
				_Objects.Remove(name);
			}
			_Objects.Add(name, value);
		}

		public bool Contains(string name)
		{
			return _Objects.Contains(name);
		}

		public string[] GetNames()
		{
			string[] names = new String[_Objects.Count];
			_Objects.Keys.CopyTo(names, 0);
			return names;
		}

        /// <summary>
        /// Returns null when no object is stored under the name.
        /// </summary>
        public object GetObject(string name)
        {
            return _Objects[name];
        }

		public object[] GetObjects()
		{
			object[] objects = new Object[_Objects.Count];
			_Objects.Values.CopyTo(objects, 0);
			return objects;
		}

		/// <summary>
		/// Gives the removed value to the caller undisposed; a missing name returns null and
		/// removes nothing.
		/// </summary>
		public object RemoveObject(string name)
		{
			object objOld = _Objects[name];
			_Objects.Remove(name);
			return objOld;
		}

	    public int Count
		{
			get { return _Objects.Count; }
		}

	    public object this[string name]
		{
			get { return _Objects[name]; }
            set { AttachObject(name, value); }
		}

	    #region IEnumerable Members
	    public IEnumerator GetEnumerator()
	    {
	        return new DictionaryValueEnumerator(_Objects.GetEnumerator());
	    }

	    #endregion
	}
}
