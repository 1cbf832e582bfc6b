// Stand-in for the vendor platform's batch-update helpers (DevExpress.ZenmeRix.Controls.Utils): nested
// BeginUpdate/EndUpdate calls with a handler told of the first begin and the last end.
namespace DevExpress.ZenmeRix.Controls.Utils {
	public interface IBatchUpdateHandler {
		void OnFirstBeginUpdate();
		void OnBeginUpdate();
		void OnEndUpdate();
		void OnLastEndUpdate();
		void OnCancelUpdate();
		void OnLastCancelUpdate();
	}
	public interface IBatchUpdateable {
		void BeginUpdate();
		void EndUpdate();
		void CancelUpdate();
		BatchUpdateHelper BatchUpdateHelper { get; }
		bool IsUpdateLocked { get; }
	}
	public class BatchUpdateHelper {
		readonly IBatchUpdateHandler handler;
		int level;
		public BatchUpdateHelper(IBatchUpdateHandler handler) { this.handler = handler; }
		public bool IsUpdateLocked { get { return level > 0; } }
		public void BeginUpdate() {
			if(level++ == 0) handler.OnFirstBeginUpdate();
			else handler.OnBeginUpdate();
		}
		public void EndUpdate() {
			if(level == 0) return;
			if(--level == 0) handler.OnLastEndUpdate();
			else handler.OnEndUpdate();
		}
		public void CancelUpdate() {
			if(level == 0) return;
			if(--level == 0) handler.OnLastCancelUpdate();
			else handler.OnCancelUpdate();
		}
	}
}
