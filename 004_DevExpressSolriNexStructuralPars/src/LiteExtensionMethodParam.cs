/*
 * Represents a parameter of an extension method. All of its data handling comes from the base
 * parameter element, and it adds only its own element type and a Clone that builds the right type.
 * Because reading and writing delegate to the base, its serialized form matches a plain
 * parameter's.
 */
using System;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Compatibility;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser {
	// %LiteClass(Name="LiteExtensionMethodParam")
	[Serializable]
    class LiteExtensionMethodParam : LiteParameterElement, IExtensionMethodParam
    {
        public LiteExtensionMethodParam()
        {
        }

        public LiteExtensionMethodParam(string name, LiteTypeReferenceExpression type)
            : base(name, type)
        {
        }

        /// <summary>
        /// Builds a blank instance of this type so that a clone keeps the extension-parameter
        /// element type, then copies the data through the inherited CloneDataFrom.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteExtensionMethodParam result = new LiteExtensionMethodParam();
            result.CloneDataFrom(this, options);
            return result;
        }
    
        /// <summary>
        /// Adds nothing after the base data, so the layout matches WriteData.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }

        public override LanguageElementType ElementType
        {
            get { return LanguageElementType.ExtensionMethodParam; }
        }
    }
}
