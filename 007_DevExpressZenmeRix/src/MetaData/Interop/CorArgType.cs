/*
 * Unsigned argument kind constants, IMAGE_CEE_CS_END at zero and the rest rising by one.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {
	static class CorArgType {
		public const uint IMAGE_CEE_CS_END = 0;
		public const uint IMAGE_CEE_CS_VOID = 1;
		public const uint IMAGE_CEE_CS_I4 = 2;
		public const uint IMAGE_CEE_CS_I8 = 3;
		public const uint IMAGE_CEE_CS_R4 = 4;
		public const uint IMAGE_CEE_CS_R8 = 5;
		public const uint IMAGE_CEE_CS_PTR = 6;
		public const uint IMAGE_CEE_CS_OBJECT = 7;
		public const uint IMAGE_CEE_CS_STRUCT4 = 8;
		public const uint IMAGE_CEE_CS_STRUCT32 = 9;
		/// <summary>
		/// The highest value, ten; the numbering from zero has no gaps.
		/// </summary>
		public const uint IMAGE_CEE_CS_BYVALUE = 10;
	}
}
