/*
 * Defines the metadata element for a class declaration. It reuses all storage, serialization and
 * cloning from the shared type element base and only fixes the element kind and image index.
 */
using System;
using System.ComponentModel;
using System.IO;

using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteMetaDataClassElement : LiteMetaDataTypeElement, IClassElement
	{
		#region Constructors
		public LiteMetaDataClassElement() : base() { }
		public LiteMetaDataClassElement(string name) : base(name) { }
		#endregion

		#region Methods
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Creating a fresh instance of this exact class before copying keeps the clone a class
			// element, while CloneDataFrom fills in ancestors, members and type parameters.
			LiteMetaDataClassElement result = new LiteMetaDataClassElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// No fields are added here, so the stream layout is exactly the base type element's and
		/// ReadData must stay its mirror.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		#endregion

		#region Properties
		public override LanguageElementType ElementType { get { return LanguageElementType.Class; } }
		public override int ImageIndex { get { return 5; } }
		#endregion
	}
}
