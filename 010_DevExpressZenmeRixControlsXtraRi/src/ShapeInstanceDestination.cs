/*
 * Handles a shape instance group. Only the bin, shptxt and sp keywords are acted on, and plain
 * characters and control characters are ignored. shptxt switches the importer to a default
 * destination for the shape text, and sp switches it to a shape property destination. When a
 * finished nested property group is named "pib", its value is taken as image data, inserted
 * through the default destination, and followed by a new paragraph.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ShapeInstanceDestination
	public class ShapeInstanceDestination : DestinationBase {
		/// <summary>
		/// Built once and shared by every instance.
		/// </summary>
		static KeywordTranslatorTable keywordHT = CreateKeywordTable();
		static KeywordTranslatorTable CreateKeywordTable() {
			KeywordTranslatorTable result = new KeywordTranslatorTable();
			result.Add("bin", DestinationBase.OnBinKeyword);
			result.Add("shptxt", OnShapeTextKeyword);
			result.Add("sp", OnShapePropertyKeyword);
			return result;
		}
		static void OnShapeTextKeyword(RtfImporter importer, int parameterValue, bool hasParameter) {
			importer.Destination = importer.StateManager.CreateDefaultDestination();
		}
		static void OnShapePropertyKeyword(RtfImporter importer, int parameterValue, bool hasParameter) {
			importer.Destination = new ShapePropertyDestination(importer);
		}
		public ShapeInstanceDestination(RtfImporter rtfImporter)
			: base(rtfImporter) {
		}
		public override void ProcessControlChar(char ch) {
		}
		public override bool ProcessKeyword(string keyword, int parameterValue, bool hasParameter) {
			TranslateKeywordHandler handler;
			if (KeywordHT.TryGetValue(keyword, out handler)) {
				handler(this.Importer, parameterValue, hasParameter);
				return true;
			}
			// Unknown keywords report false, so the caller learns that this destination did not
			// handle them.
			return false;
		}
		public override void ProcessChar(char ch) {
		}
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override KeywordTranslatorTable KeywordHT { get { return keywordHT; } }
		protected override DestinationBase CreateClone() {
			return new ShapeInstanceDestination(this.Importer);
		}
		public override void NestedGroupFinished(DestinationBase nestedDestination) {
			ShapePropertyDestination shapePropertyDestination = nestedDestination as ShapePropertyDestination;
			if (shapePropertyDestination != null && shapePropertyDestination.PropertyInfo.Name == "pib")
				InsertImage((RtfImageInfo)shapePropertyDestination.PropertyInfo.Value);
		}
		void InsertImage(RtfImageInfo imageInfo) {
			this.DefaultDestination.InsertImage(Importer, imageInfo);
			// Resets paragraph properties through the default destination, then inserts a
			// paragraph after the image.
			this.DefaultDestination.OnResetParagraphPropertiesKeyword(Importer, 0, false);
			this.DefaultDestination.InsertParagraph(Importer);
		}
	}
	#endregion
}
