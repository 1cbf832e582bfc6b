/*
 * Represents a type initializer, meaning a method element that reports itself as both a type
 * initializer and a constructor. It has no data of its own, so cloning, writing and reading rely
 * entirely on LiteMethodElement, and Clone only ensures that a copy keeps this runtime type.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteTypeInitializerElement
	//======================================================
	[Serializable]
	internal class LiteTypeInitializerElement : LiteMethodElement
	{
		public LiteTypeInitializerElement()
		{
		}

		public LiteTypeInitializerElement(string name) : base(name)
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// A new instance of this type is filled through CloneDataFrom so the inherited method
			// data is copied under the given options.
			LiteTypeInitializerElement typeInitializerElement = new LiteTypeInitializerElement();
			typeInitializerElement.CloneDataFrom(this, options);
			return typeInitializerElement;
		}

		#region IHasLanguageElementType Members
		/// <summary>
		/// Fixed overrides: every instance is treated as a type initializer and also as a
		/// constructor, whatever name it was given.
		/// </summary>
		public override bool IsTypeInitializer
		{
			get { return true; }
		}

		public override bool IsConstructor
		{
			get { return true; }
		}
		
		#endregion

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
	}
	#endregion
}
