/*
 * Reads and writes Visual Studio options through EnvDTE. A subclass names one Category and Page,
 * Properties resolves that pair on the application object, and the protected helpers look up a
 * named Property within it. Each failure on that path is logged and turned into null or a no-op,
 * so callers get a null value or an unchanged setting instead of an exception.
 */
using DevExpress.SolriNex.Diagnostics.Core;
using EnvDTE;
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	internal sealed class DefaultFontAndColorSettings
	{
		private DefaultFontAndColorSettings()
		{
		}
		/// <summary>
		/// Any name, including an unknown one, yields a new setting with Color.Black and
		/// Color.White.
		/// </summary>
		public static FontAndColorSetting ByName(string name)
		{
			return new FontAndColorSetting(name, Color.Black, Color.White);
		}
	}
	/// <summary>Enables access and modification of application settings.</summary>
	/// <remarks>
	/// The VSSettings Capability class allows you to inspect and modify application settings.
	/// </remarks>
	public abstract class VSSettings
	{
		/// <summary>
		/// Internal, so only this assembly can derive settings classes.
		/// </summary>
		internal VSSettings() {}

		protected Property GetProperty(string name)
		{
			try
			{
				// When Properties has returned null, Item throws here, and the catch logs it and
				// returns null as well.
				return Properties.Item(name);
			}
			catch (Exception ex)
			{
				Log.SendException(string.Format("Cannot get EnvDTE.Property instance for \"{0}\".", name), ex);
				return null;
			}
		}
		protected object GetPropertyValue(string name)
		{
			Property property = GetProperty(name);
			if (property == null)
				return null;
			return property.Value;
		}
		protected void SetPropertyValue(string name, object value)
		{
			Property property = GetProperty(name);
			if (property == null)
				return;
			try
			{
				property.Value = value;
			}
			catch (Exception ex)
			{
				Log.SendException(string.Format("Exception raised while attempting set {0}.{1}.{2} to {3}", Category, Page, name, value), ex);
			}
		}
		protected bool HasPropertyValue(string name)
		{
			return GetProperty(name) != null;
		}

    protected abstract string Category { get;}
		protected abstract string Page { get;}
		protected Properties Properties
		{
			get
			{
        try
        {
          return SolriNex.ApplicationObject.get_Properties(Category, Page);
        }
        catch (Exception ex)
        {
          Log.SendException(string.Format("Cannot get EnvDTE.Properties instance for Category \"{0}\" and Page \"{1}\".", Category, Page), ex);
          return null;
        }
			}
		}
	}
}
