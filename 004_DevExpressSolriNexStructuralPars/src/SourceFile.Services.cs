using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SourceFile {
		Dictionary<string, object> _Data;
		/// <summary>
		/// Values that services keep with the file under a key (the code issues found in it, ...).
		/// </summary>
		public bool HasData(string key) {
			return _Data != null && _Data.ContainsKey(key);
		}
		public T GetData<T>(string key) {
			object value;
			if(_Data == null || !_Data.TryGetValue(key, out value) || !(value is T))
				return default(T);
			return (T)value;
		}
		public void SetData<T>(string key, T value) {
			if(_Data == null)
				_Data = new Dictionary<string, object>();
			_Data[key] = value;
		}
		/// <summary>
		/// The documentation comments among the file's comments.
		/// </summary>
		public CommentCollection AllXmlDocComments {
			get {
				CommentCollection result = new CommentCollection();
				for(int i = 0; i < AllComments.Count; i++)
					if(AllComments[i] is XmlDocComment)
						result.Add(AllComments[i]);
				return result;
			}
		}
		/// <summary>
		/// The place in the document's history the tree was parsed at; ranges read from it are moved through it.
		/// </summary>
		public DocumentHistorySlice History { get; private set; }
		public void SetHistory(DocumentHistorySlice history) {
			History = history;
		}
		/// <summary>
		/// After a full parse, the file's regions, directives and strings read the document they were parsed from.
		/// </summary>
		public void BindAdditionalElementsToCode(IDocument document) {
			SetDocument(document);
		}
	}
}
