/*
 * Holds the test-run state for one solution, shared across an application domain boundary. It
 * keeps a listener given at construction, a map from project name to ProjectData, a map from test
 * provider to framework path, and free-form string properties. The three maps are created on first
 * write, so every reader treats a null map as empty and returns null or an empty result. CleanUp
 * releases the project data, clears everything and drops the listener. After that, the setters
 * start filling new maps again.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Testing
{
    /// <summary>
    /// Remote callers reach this instance through a proxy because it derives from
    /// MarshalByRefObject; InitializeLifetimeService controls how long that proxy stays connected.
    /// </summary>
    [Serializable]
    public class SolutionData : MarshalByRefObject
    {
        #region Privates
        private IUnitTestExecuteListener _Listener;
        private Dictionary<string, ProjectData> _ProjectsData;
        private Dictionary<UnitTestProvider, string> _FrameworkPaths;
        private Dictionary<string, string> _Properties;
        #endregion

        #region Ctors

        public SolutionData(IUnitTestExecuteListener listener)
        {
            _Listener = listener;
        }

        #endregion

        #region Public Members

        /// <summary>
        /// The first registration wins: a second call for the same project name is ignored, so
        /// replacing a project's data needs CleanUp first.
        /// </summary>
        public void SetProjectData(string project, ProjectData projectData)
        {
            if (_ProjectsData == null)
                _ProjectsData = new Dictionary<string, ProjectData>();


            if (_ProjectsData.ContainsKey(project))
                return;


            _ProjectsData.Add(project, projectData);
        }

        /// <summary>
        /// Like SetProjectData, this keeps the first path registered for a provider and ignores
        /// later ones; a null provider is dropped before it could reach the dictionary as a key.
        /// </summary>
        public void SetFrameworkPath(UnitTestProvider provider, string path)
        {
            if (provider == null)
                return;


            if (_FrameworkPaths == null)
                _FrameworkPaths = new Dictionary<UnitTestProvider, string>();


            if (_FrameworkPaths.ContainsKey(provider))
                return;


            _FrameworkPaths.Add(provider, path);
        }

        public string GetFrameworkPath(UnitTestProvider provider)
        {
            if (_FrameworkPaths == null || provider == null)
                return null;

            string path;
            if (_FrameworkPaths.TryGetValue(provider, out path))
                return path;

            return null;
        }

        /// <summary>
        /// Each ProjectData gets its own CleanUp before the map is cleared. The fields are then
        /// nulled, so later lookups return null and later setters build new maps.
        /// </summary>
        public void CleanUp()
        {
            if(_ProjectsData != null)
            {
                foreach (KeyValuePair<string, ProjectData> kv in _ProjectsData)
                {
                    kv.Value.CleanUp();
                }

                _ProjectsData.Clear();
            }

            if (_FrameworkPaths != null)
                _FrameworkPaths.Clear();

            if (_Properties != null)
                _Properties.Clear();

            _Listener = null;
            _ProjectsData = null;
            _FrameworkPaths = null;
            _Properties = null;
        }

        #endregion

        #region MarshalByRefObject Members

        /// <summary>
        /// Returning null gives the remoting lease no expiry, so the proxy stays valid for as long
        /// as this object lives rather than being disconnected when a default lease runs out.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }

        #endregion

        #region SolutionData Additional Properties


        /// <summary>
        /// Unlike the project and framework maps, a repeated name overwrites the stored value; null
        /// or empty names are dropped.
        /// </summary>
        public void AddProperty(string name, string value)
        {
            if (string.IsNullOrEmpty(name))
                return;

            if (_Properties == null)
                _Properties = new Dictionary<string, string>();

            _Properties[name] = value;
        }

        public string GetProperty(string name)
        {
            if (string.IsNullOrEmpty(name) || _Properties == null)
                return null;

            string value;

            if (_Properties.TryGetValue(name, out value))
                return value;
            return null;
        }

        /// <summary>
        /// This is a lazy iterator over the live property map. Entries are read when the caller
        /// enumerates, not when the property is fetched, and nothing is yielded while no property
        /// has been added.
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> Properties
        {
            get
            {
                if (_Properties != null)
                {
                    Dictionary<string, string>.Enumerator it = _Properties.GetEnumerator();
                    while (it.MoveNext())
                    {
                        yield return it.Current;
                    }
                }
            }
        }
        #endregion

        #region Properties

        public ProjectData this[string project]
        {
            get
            {
                if (_ProjectsData == null || string.IsNullOrEmpty(project))
                    return null;

                ProjectData projectData;

                if(_ProjectsData.TryGetValue(project, out projectData))
                    return projectData;

                return null;
            }
        }

        public IUnitTestExecuteListener Listener
        {
            get
            {
                return _Listener;
            }
        }

        /// <summary>
        /// Builds a new array of project names on each call; it is empty rather than null when no
        /// project was set.
        /// </summary>
        public string[] Projects
        {
            get
            {
                List<string> list = new List<string>();

                if(_ProjectsData != null)
                {
                    IDictionaryEnumerator en = (IDictionaryEnumerator)_ProjectsData.GetEnumerator();
                    while (en.MoveNext())
                        list.Add(en.Key as string);
                }
                

                return list.ToArray();
            }
        }

        #endregion
    }
}
