using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// An object whose value is an index into a cache of shared values.
	/// </summary>
	public interface IIndexBasedObject {
		int Index { get; set; }
	}
	/// <summary>
	/// Keeps its value as an index into a cache of unique infos. A change is made on a copy of the
	/// info, which is then looked up (or added) in the cache; the move to the new index goes
	/// through the document's history so it can be undone.
	/// </summary>
	public abstract class IndexBasedObject<T> : IIndexBasedObject where T : class, ICloneable<T> {
		readonly DocumentModel documentModel;
		int index;
		protected IndexBasedObject(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public int Index { get { return index; } }
		int IIndexBasedObject.Index { get { return index; } set { index = value; } }
		protected internal abstract UniqueItemsCache<T> Cache { get; }
		protected internal T Info { get { return Cache[index]; } }
		protected internal T GetInfoForModification() {
			return Info.Clone();
		}
		protected internal void ReplaceInfo(T newInfo) {
			int newIndex = Cache.GetItemIndex(newInfo);
			if (newIndex == index)
				return;
			IndexChangedHistoryItem item = new IndexChangedHistoryItem(this);
			item.OldIndex = index;
			item.NewIndex = newIndex;
			documentModel.History.Add(item);
			item.Execute(documentModel);
		}
		/// <summary>
		/// Moves to the info's index without a history item.
		/// </summary>
		protected internal void ReplaceInfoCore(T newInfo) {
			index = Cache.GetItemIndex(newInfo);
		}
		protected internal void SetPropertyValue<TValue>(Action<T, TValue> setter, TValue value) {
			T info = GetInfoForModification();
			setter(info, value);
			ReplaceInfo(info);
		}
	}
	/// <summary>
	/// A cached value made of an info and the options that tell which of its fields are set. Both
	/// are indices into their caches; two such values are equal when both indices are.
	/// </summary>
	public abstract class IndexBasedObject<TInfo, TOptions> where TInfo : ICloneable<TInfo> where TOptions : ICloneable<TOptions> {
		readonly DocumentModel documentModel;
		int infoIndex;
		int optionsIndex;
		protected IndexBasedObject(DocumentModel documentModel, int infoIndex, int optionsIndex) {
			this.documentModel = documentModel;
			this.infoIndex = infoIndex;
			this.optionsIndex = optionsIndex;
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public int InfoIndex { get { return infoIndex; } }
		public int OptionsIndex { get { return optionsIndex; } }
		protected internal abstract UniqueItemsCache<TInfo> InfoCache { get; }
		protected internal abstract UniqueItemsCache<TOptions> OptionsCache { get; }
		public TInfo Info { get { return InfoCache[infoIndex]; } }
		public TOptions Options { get { return OptionsCache[optionsIndex]; } }
		protected internal TInfo GetInfoForModification() {
			return Info.Clone();
		}
		protected internal TOptions GetOptionsForModification() {
			return Options.Clone();
		}
		protected internal void ReplaceInfo(TInfo newInfo, TOptions newOptions) {
			infoIndex = InfoCache.GetItemIndex(newInfo);
			optionsIndex = OptionsCache.GetItemIndex(newOptions);
		}
		public override bool Equals(object obj) {
			IndexBasedObject<TInfo, TOptions> other = obj as IndexBasedObject<TInfo, TOptions>;
			return other != null && other.infoIndex == infoIndex && other.optionsIndex == optionsIndex;
		}
		public override int GetHashCode() {
			return infoIndex ^ (optionsIndex << 16);
		}
	}
}
