/*
 * Keeps one growing text log per name in a Hashtable and appends to it by name or through the
 * active log name. Only the ActiveLogName setter creates entries. Every Write, WriteLine,
 * WriteFormat and WriteException variant appends only when the named entry already exists and
 * silently drops text otherwise. Clear removes entries outright, and the string indexer reads ""
 * for unknown names.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Text;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class TestLogs
    {
        private Hashtable _TestLogs;
        private string _ActiveLogName;


        #region Constructor
        public TestLogs()
        {
            _TestLogs = new Hashtable();
        }
        #endregion
        #region Methods
        private string GetExceptionString(Exception e)
        {
            StringBuilder builder = new StringBuilder("");
            while (e != null)
            {
                // Walks the InnerException chain outward-in, one block per exception: an exception
                // "Parse failed" wrapping "Bad token" gives two blocks, each holding message,
                // source and stack trace on separate lines.
                builder.AppendFormat("{0}\r\n {1}\r\n {2}\r\n", e.Message, e.Source, e.StackTrace);
                e = e.InnerException;
            }
            return builder.ToString();
        }

        public void WriteException(string log, Exception e)
        {
            if (_TestLogs.ContainsKey(log))
                _TestLogs[log] = string.Format("{0}\r\n{1}", _TestLogs[log], GetExceptionString(e));
        }

        public void WriteException(Exception e)
        {
            // The active-log overloads pass _ActiveLogName; before that name has ever been set it
            // is null, and Hashtable rejects a null key with ArgumentNullException.
            this.WriteException(_ActiveLogName, e);
        }

        public void WriteFormat(string log, string format, params object[] args)
        {
            if (_TestLogs.ContainsKey(log))
                _TestLogs[log] = _TestLogs[log] + string.Format(format, args);
        }

        public void Write(string aLog, string aString)
        {
            if (_TestLogs.ContainsKey(aLog))
                _TestLogs[aLog] = string.Format("{0}{1}", _TestLogs[aLog], aString);
        }

        public void WriteLine(string aLog, string aString)
        {
            // The line break goes before the new text: log "A" followed by WriteLine("B") gives
            // "A\r\nB".
            if (_TestLogs.ContainsKey(aLog))
                _TestLogs[aLog] = string.Format("{0}\r\n{1}", _TestLogs[aLog], aString);
        }

        public void Write(string aString)
        {
            this.Write(_ActiveLogName, aString);
        }

        public void WriteFormat(string format, params object[] args)
        {
            this.WriteFormat(_ActiveLogName, format, args);
        }

        public void WriteLine(string aString)
        {
            this.WriteLine(_ActiveLogName, aString);
        }

        public void Write(string aLog, params object[] aObjects)
        {
            // A call such as Write("x", 1) binds to this overload, so "x" is taken as the log name
            // rather than as text for the active log. A null element fails at ToString.
            if (_TestLogs.ContainsKey(aLog))
            {
                for (int i = 0; i < aObjects.Length; i++)
                {
                    _TestLogs[aLog] = string.Format("{0}{1}", _TestLogs[aLog], aObjects[i].ToString());
                }
            }
        }

        public void Write(params object[] aObjects)
        {
            this.Write(_ActiveLogName, aObjects);
        }

        public void Clear(string aLog)
        {
            if (_TestLogs.ContainsKey(aLog))
                _TestLogs.Remove(aLog);
        }

        public void Clear()
        {
            // After this, writes to the active name are dropped until ActiveLogName is assigned
            // again, which recreates an empty entry.
            this.Clear(_ActiveLogName);
        }
        #endregion
        #region Properties
        public string ActiveLog
        {
            get
            {
                // A missing entry returns null here, unlike the string indexer, which returns "".
                return (string)_TestLogs[_ActiveLogName];
            }
        }

        public string ActiveLogName
        {
            get
            {
                return _ActiveLogName;
            }
            set
            {
                // Switching to a name that already exists keeps that log's text; a new name
                // starts empty.
                _ActiveLogName = value;
                if (!_TestLogs.ContainsKey(value))
                {
                    _TestLogs[_ActiveLogName] = "";
                }
            }
        }

        public ICollection Names
        {
            get
            {
                return _TestLogs.Keys;
            }
        }

        public ICollection Values
        {
            get
            {
                return _TestLogs.Values;
            }
        }

        public string this[string aLog]
        {
            get
            {
                if (_TestLogs.Contains(aLog))
                    return (string)_TestLogs[aLog];
                else
                    return "";
            }
        }
        #endregion
    }
}
