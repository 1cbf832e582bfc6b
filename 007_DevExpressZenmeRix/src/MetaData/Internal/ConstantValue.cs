/*
 * Holds a constant's type code and its raw value bytes, stored unparsed.
 */
using System;

namespace DevExpress.ZenmeRix.MetaData.Internal {
	internal class ConstantValue {
		private UInt32 m_Type;
		private Byte[] m_Value;
		public ConstantValue(UInt32 type, Byte[] value) {
			m_Type = type;
			m_Value = value;
		}
	}
}
