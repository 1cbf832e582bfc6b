/*
 * Base for lazily loaded objects: subclasses implement Load and call DemandLoad before using
 * loaded data; MarkUnloaded permits another load.
 */
using System.Runtime.CompilerServices;
using System.Configuration.Assemblies;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Conversion;
using DevExpress.ZenmeRix.MetaData.Interop;
namespace DevExpress.ZenmeRix.MetaData.Internal {
	internal abstract class LODObject : BaseObject {
		private enum State { NotLoaded, Loading, Loaded};
		private State m_State;
		protected abstract void Load();
		protected void DemandLoad() {
			// Loading runs under a lock. A nested call from inside Load sees Loading and returns
			// at once. State becomes Loaded and OnLoaded runs even when Load throws.
			lock(this) {
				if (m_State != State.NotLoaded)
					return;
				m_State = State.Loading;
				try {
					Load();
				} finally {
					m_State = State.Loaded;
					OnLoaded();
				}
			}
		}
		protected virtual void OnLoaded() {
		}
		protected void MarkUnloaded() {
			m_State = State.NotLoaded;
		}
	}
}
