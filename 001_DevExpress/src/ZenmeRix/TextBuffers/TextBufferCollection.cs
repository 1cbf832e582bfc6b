namespace DevExpress.ZenmeRix.TextBuffers
{
    #region Using
#if POST_VS2008
    using System;
    using System.Collections;
    using Log = DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log;
#else
    using System.Collections;
    using System;
    using Log = DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log;
#endif
    #endregion

    internal class TextBufferCollection : ICollection
    {
        private class EmptyEnumerator : IEnumerator
        {
            public bool MoveNext()
            {
                return false;
            }

            public void Reset()
            {
            }

            public object Current
            {
                get { throw new InvalidOperationException("Enumerator contains no items."); }
            }
        }

        private ArrayList m_ByIndex;
        private Hashtable m_ByDocCookie;
        private Hashtable m_ByFullName;

        public int Add(TextBuffer buffer)
        {
            if (buffer == null)
            {
                throw new ArgumentNullException("buffer");
            }
            if (Contains(buffer))
            {
                throw new ArgumentException("TextBuffer already exists in collection", "buffer");
            }

            if (m_ByIndex == null)
            {
                m_ByIndex = new ArrayList();
                m_ByDocCookie = new Hashtable();
                m_ByFullName = new Hashtable(StringComparer.InvariantCultureIgnoreCase);
            }

            buffer.SetIndex(m_ByIndex.Add(buffer));
            m_ByDocCookie.Add(buffer.DocCookie, buffer);
            m_ByFullName.Add(buffer.FullName, buffer);
            return buffer.Index;
        }

        public void Clear()
        {
            if (m_ByIndex != null)
            {
                foreach (TextBuffer buffer in m_ByIndex)
                {
                    buffer.Dispose();
                }
                m_ByIndex.Clear();
                m_ByIndex = null;
            }
            if (m_ByDocCookie != null)
            {
                m_ByDocCookie.Clear();
                m_ByDocCookie = null;
            }
            if (m_ByFullName != null)
            {
                m_ByFullName.Clear();
                m_ByFullName = null;
            }
        }

        public bool Contains(TextBuffer buffer)
        {
            if (buffer == null)
            {
                return false;
            }
            return Contains(buffer.DocCookie);
        }

        public bool Contains(int docCookie)
        {
            return (m_ByDocCookie != null) && m_ByDocCookie.ContainsKey(docCookie);
        }

        public bool Contains(string fullName)
        {
            if (fullName == null)
            {
                return false;
            }
            return (m_ByFullName != null) && m_ByFullName.ContainsKey(fullName);
        }

        public TextBuffer FromDocCookie(int docCookie)
        {
            if (!Contains(docCookie))
            {
                Log.SendWarningWithStackTrace("Attempted to get TextBuffer with DocCookie, {0:x8}, but it doesn't exist.", docCookie);
                return null;
            }
            return (TextBuffer)m_ByDocCookie[docCookie];
        }

        public void Remove(TextBuffer buffer)
        {
            if (!Contains(buffer))
            {
                Log.SendWarningWithStackTrace("Attempted to remove TextBuffer but it doesn't exist.");
                return;
            }

            m_ByDocCookie.Remove(buffer.DocCookie);
            m_ByFullName.Remove(buffer.FullName);
            m_ByIndex.RemoveAt(buffer.Index);
            if (m_ByIndex.Count > 0)
            {
                for (int i = buffer.Index; i < m_ByIndex.Count; i++)
                {
                    ((TextBuffer)m_ByIndex[i]).SetIndex(i);
                }
            }
            else
            {
                m_ByDocCookie = null;
                m_ByFullName = null;
                m_ByIndex = null;
            }
            buffer.Dispose();
        }

        public TextBuffer Rename(string oldFullName, string newFullName)
        {
            if (!Contains(oldFullName))
            {
                Log.SendWarningWithStackTrace("Attempted to rename TextBuffer, '{0}', but it doesn't exist.", oldFullName);
                return null;
            }

            TextBuffer buffer = (TextBuffer)m_ByFullName[oldFullName];
            m_ByFullName.Remove(oldFullName);
            buffer.SetFullName(newFullName);
            m_ByFullName.Add(newFullName, buffer);
            return buffer;
        }

        public TextBuffer this[int index]
        {
            get
            {
                if ((index < 0) || (index >= Count))
                {
                    throw new ArgumentOutOfRangeException("index", index, "Argument out of range.");
                }

                return (TextBuffer)m_ByIndex[index];
            }
        }

        public TextBuffer this[string fullName]
        {
            get
            {
                if (!Contains(fullName))
                {
                    return null;
                }
                return (TextBuffer)m_ByFullName[fullName];
            }
        }

        #region ICollection Members

        void ICollection.CopyTo(Array array, int index)
        {
            if (Count == 0)
            {
                return;
            }

            m_ByIndex.CopyTo(array, index);
        }

        public int Count
        {
            get 
            {
                if (m_ByIndex == null)
                {
                    return 0;
                }
                return m_ByIndex.Count; 
            }
        }

        bool ICollection.IsSynchronized
        {
            get { return false; }
        }

        object ICollection.SyncRoot
        {
            get { return null; }
        }

        #endregion

        #region IEnumerable Members

        public IEnumerator GetEnumerator()
        {
            if (m_ByIndex == null)
            {
                return new EmptyEnumerator();
            }
            return m_ByIndex.GetEnumerator();
        }
        #endregion
    }
}
