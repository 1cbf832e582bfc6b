using DevExpress.SolriNex.Core.BubbleHints;
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core.BubbleHints.Design
{

	/// <summary>
	/// Adds design-time verbs that pop a sample hint at the mouse cursor.
	/// </summary>
	class BubbleHintDesigner : ComponentDesigner
	{
		DesignerVerbCollection _Verbs;

		private void OnTest(object aSender, EventArgs ea)
		{
			// Component must be a BubbleHintController; any other component makes this cast throw.
			BubbleHintController BHC = (BubbleHintController)Component;
			BubbleHintInfo BHI = new BubbleHintInfo(BHC);
			BHI.Text = "Test";
			Point Pos = Cursor.Position;
			BubbleHintManager.PointTo(Pos, BHI, true);
		}

		private void OnTestWithCaption(object aSender, EventArgs ea)
		{
			BubbleHintController BHC = (BubbleHintController)Component;
			BubbleHintInfo BHI = new BubbleHintInfo(BHC);
			BHI.Text = "Test";
			// Same as OnTest except a caption is set, so the captioned layout can be checked.
			BHI.Caption = "Test";
			Point Pos = Cursor.Position;
			BubbleHintManager.PointTo(Pos, BHI, true);
		}

		/// <summary>
		/// Gets the verbs supported by this designer.
		/// </summary>
		public override DesignerVerbCollection Verbs
		{
			get
			{
				// Verbs are built once and cached, so the designer host keeps seeing the same
				// collection.
				if (_Verbs == null)
				{
					_Verbs = new DesignerVerbCollection();
					_Verbs.Add(new DesignerVerb("Test", new EventHandler(OnTest)));
					_Verbs.Add(new DesignerVerb("TestWithCaption", new EventHandler(OnTestWithCaption)));
				}
				return _Verbs;
			}
		}
	}

	/// <summary>
	/// Converts BubbleHintInfo to/from a .NET object.
	/// </summary>
	public class BubbleHintInfoConverter : ExpandableObjectConverter
	{
		/// <summary>
		/// Tests whether this converter can convert the object to the specified type.
		/// </summary>
		/// <param name="aContext">A formatter context.</param>
		/// <param name="aDestinationType">A Type object that represents the type to test for conversion support.</param>
		/// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
		public override bool CanConvertTo(ITypeDescriptorContext aContext, Type aDestinationType)
		{
			if (aDestinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
				return true;
			return base.CanConvertTo(aContext, aDestinationType);
		}

		/// <summary>
		/// Attempts to convert the specified object using the specified context and parameters.
		/// </summary>
		/// <param name="aContext">A formatter context.</param>
		/// <param name="aCulture">A CultureInfo object.</param>
		/// <param name="aValue">The value to convert.</param>
		/// <param name="aDestinationType">The Type to convert the object to. </param>
		/// <returns>The converted value of value.</returns>
		public override object ConvertTo(ITypeDescriptorContext aContext, System.Globalization.CultureInfo aCulture,
			  object aValue, Type aDestinationType)
		{
			// Only InstanceDescriptor is handled here; every other target type falls back to
			// ExpandableObjectConverter.
			if (aDestinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) 
			{
				// Serialization emits a call to the parameterless constructor only; property
				// values of aValue are not passed to it.
				System.Reflection.ConstructorInfo ci = typeof(BubbleHintInfo).GetConstructor(Type.EmptyTypes);
				BubbleHintInfo BHI = (BubbleHintInfo)aValue;
				return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
			}
			return base.ConvertTo(aContext, aCulture, aValue, aDestinationType);
		}

	}
}
