/*
 * Loads one CustomAttribute table row and, for two attribute constructors the scope recognizes,
 * parses the value blob to feed the scope. LoadData expands the parent and constructor coded
 * indexes to tokens, then fetches the blob and a name from the scope. An InternalsVisibleTo
 * constructor adds a friend assembly name; an XmlnsDefinition constructor adds an XML namespace
 * mapping. Blob parsing follows the standard custom attribute layout: a two-byte prolog, then
 * fixed string arguments each prefixed by a compressed length, then named arguments.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using System.Text;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataCustomAttributeRow : MetaDataTableRow {
        private uint m_Parent;
        private uint m_Type;
        private byte[] m_Blob;
        private string _FullName;
        public MetaDataCustomAttributeRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            CustomAttributeScheme scheme = GetRowData(CorTokenType.CustomAttribute) as CustomAttributeScheme;
            uint parent = scheme.Parent;
            m_Parent = MetaDataToken.TokenFromCodedToken(parent, CodedHasCustomAttributeBits);
            uint type = scheme.Type;
            m_Type = MetaDataToken.TokenFromCodedToken(type, CodedCustomAttributeTypeBits);
            uint value = scheme.Value;
            m_Blob = GetBlobHeapItem(value);
            TableStream tableStream = Scope.MetaData.TableStream;
            // The name lookup is given the raw coded index, not the expanded m_Type.
            _FullName = Scope.GetAttributeNameFromInvisibleMember(type);
            // Both checks read m_Type and m_Blob, so they must run after those fields are set.
            AddInvisibleToAttributeNameIfNeeded();
            AddXmlnsDefinitionAttributeParamsIfNeeded();
        }
        private void AddXmlnsDefinitionAttributeParamsIfNeeded() {
            uint type = MetaDataToken.TypeFromToken(m_Type);
            MetaDataScope scope = Scope;
            // Accepts both MemberRef and MethodDef constructors, and the scope check uses the full
            // token.
            if(type != MetaDataType.mdtMemberRef && type != MetaDataType.mdtMethodDef) return;
            uint rid = MetaDataToken.RidFromToken(m_Type);
            if(!scope.IsXmlnsDefinitionAttribute(m_Type)) return;
            SetXmlNamespaceParams();
        }
        private void AddInvisibleToAttributeNameIfNeeded() {
            uint type = MetaDataToken.TypeFromToken(m_Type);
            MetaDataScope scope = Scope;
            // Only MemberRef constructors qualify; they are matched by rid alone against the pairs
            // recorded by MemberRef rows.
            if(type != MetaDataType.mdtMemberRef) return;
            uint rid = MetaDataToken.RidFromToken(m_Type);
            if(!scope.IsInternalVisibileToAttribute(rid)) return;
            SetAssemblyName();
        }
        /// <summary>
        /// Tells from the first byte how many bytes a compressed length takes. A clear high bit
        /// means 1, top bits 10 mean 2, and anything else means 4.
        /// </summary>
        private int SkipBytesCount(byte val) {
            const int length1 = 0x80;
            const int length2 = 0x40;
            if((val & length1) == 0)
                return 1;
            if((val & length2) == 0)
                return 2;
            return 4;
        }
        /// <summary>
        /// Decodes the compressed unsigned length at startIndex, and the finally block moves
        /// startIndex past it on every return. For example, 0x05 gives 5 and moves 1 byte. For 0x81
        /// 0x02 the two top bits are cleared, giving (0x01 &lt;&lt; 8) | 0x02 = 258, and startIndex
        /// moves 2 bytes.
        /// </summary>
        private int ReadParamLength(ref int startIndex) {
            const int length1 = 0x80;
            const int length2 = 0x40;
            int parameterLength = 1;
            try {
                if((m_Blob[startIndex] & length1) == 0)
                    return m_Blob[startIndex];
                if((m_Blob[startIndex] & length2) == 0) {
                    parameterLength = 2;
                    return ((m_Blob[startIndex] & ~length1 & ~length2) << 8) | m_Blob[startIndex + 1];
                }
                parameterLength = 4;
                return ((m_Blob[startIndex] & ~length1 & ~length2) << 24) | (m_Blob[startIndex + 1] << 16) | (m_Blob[startIndex + 2] << 8) | m_Blob[startIndex + 3];
            }
            finally {
                startIndex = startIndex + parameterLength;
            }
        }
        /// <summary>
        /// Reads the two fixed string arguments after the prolog, then the value of the first named
        /// argument. Empty strings are not added, so the list holds zero to three entries.
        /// </summary>
        private List<string> ReadXmlnsDefinitionParams(int startIndex) {
            List<string> parameters = new List<string>();
            const int requiredParameterCount = 2;
            for(int i = 0; i < requiredParameterCount; i++) {
                string parameter = ReadParamFromBlob(ref startIndex);
                if(!string.IsNullOrEmpty(parameter))
                    parameters.Add(parameter);
            }
            string namedParameter = ReadNamedParams(startIndex);
            if(!string.IsNullOrEmpty(namedParameter))
                parameters.Add(namedParameter);
            return parameters;
        }
        private string ReadNamedParams(int startIndex) {
            if(m_Blob.Length <= startIndex)
                return string.Empty;
            if(m_Blob[startIndex] == 0)
                return string.Empty;
            // Skips the two-byte named argument count, the field-or-property tag and the element
            // type byte. The name's length and the name itself are then skipped, so only the value
            // is read.
            const int bytesAfterSwizzle = 4;
            startIndex += bytesAfterSwizzle;
            int length = ReadParamLength(ref startIndex);
            startIndex += length;
            return ReadParamFromBlob(ref startIndex);
        }
        private string ReadParamFromBlob(ref int startIndex) {
            if(m_Blob.Length <= startIndex)
                return string.Empty;
            int length = ReadParamLength(ref startIndex);
            return ReadParam(length, ref startIndex);
        }
        /// <summary>
        /// Copies at most length bytes, stopping early at the end of the blob, and maps each byte
        /// directly to one char.
        /// </summary>
        private string ReadParam(int length, ref int startIndex) {
            StringBuilder sb = new StringBuilder();
            int max = startIndex + length;
            while(startIndex < max && m_Blob.Length > startIndex) {
                byte bytteValue = m_Blob[startIndex];
                char charValue = (char)bytteValue;
                sb.Append(charValue);
                startIndex++;
            }
            return sb.ToString();
        }
        private void SetXmlNamespaceParams() {
            const int requiredParameterCount = 2;
            const int namedParameterStart = 2;
            List<string> parameters = ReadXmlnsDefinitionParams(namedParameterStart);
            int bytesCount = SkipBytesCount(m_Blob[2]);
            // Exactly two strings register without an assembly name, three or more register the
            // first three, and fewer than two register nothing.
            if(parameters.Count == requiredParameterCount)
                Scope.AddXmlNamespace(parameters[0], parameters[1], null);
            else if(parameters.Count > requiredParameterCount)
                Scope.AddXmlNamespace(parameters[0], parameters[1], parameters[2]);
        }
        private void SetAssemblyName() {
            StringBuilder sb = new StringBuilder();
            const int namedParameterStart = 2;
            // Starts past the two-byte prolog and the first argument's length prefix, so the text
            // is read straight from the blob.
            int startIndex = SkipBytesCount(m_Blob[2]) + namedParameterStart;
            for(int i = startIndex; i < m_Blob.Length; i++) {
                byte bytteValue = m_Blob[i];
                char charValue = (char)bytteValue;
                // Stops at a comma or NUL, so "Friend, PublicKey=..." yields "Friend" before
                // trimming.
                if(charValue == ',' || charValue == '\x0') break;
                sb.Append(charValue);
            }
            string name = sb.ToString();
            if(name == null)
                return;
            Scope.AddFriendAssemblyName(name.Trim());
        }
        public uint Parent {
            get {
                return m_Parent;
            }
        }
        public uint Type {
            get {
                return m_Type;
            }
        }
        public byte[] Blob {
            get {
                return m_Blob;
            }
        }
        public string FullName {
            get {
                return _FullName;
            }
        }
    }
}
