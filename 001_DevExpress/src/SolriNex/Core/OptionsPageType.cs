/*
 * Describes one registered options page by its category, page name and user level, either read
 * from an OptionsPage subclass or given directly. The type-based constructor checks that the type
 * descends from OptionsPage and calls the type's static GetCategory and GetPageName through the
 * inherited CallStaticMethod. It takes the level from the first UserLevelAttribute found,
 * inherited ones included, and defaults to NewUser. FullName, built with Path.Combine, serves as
 * the unique ID; for "Core" and "Catalog" it is "Core\Catalog" on Windows.
 */
using System;
using System.Windows.Forms;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core {
	public class OptionsPageType : LoadOnDemandType {
		private const string STR_CategoryMethod = "GetCategory";
		private const string STR_PageNameMethod = "GetPageName";

		private string _Category;
		private string _PageName;
		private UserLevel _Level;
		public OptionsPageType(Type type) : base(type) {
			if(type == null) throw new ArgumentNullException("type");
			if(!type.IsSubclassOf(typeof(OptionsPage)))
				throw new ArgumentException(string.Format("parameter, \"type\" must descend from \"{0}\"", typeof(OptionsPage).FullName), "type");
			_Category = (string)CallStaticMethod(type, STR_CategoryMethod);
			_PageName = (string)CallStaticMethod(type, STR_PageNameMethod);
			object[] attributes = type.GetCustomAttributes(typeof(UserLevelAttribute), true);
			if(attributes.Length > 0)
				_Level = (attributes[0] as UserLevelAttribute).Level;
			else
				_Level = UserLevel.NewUser;
		}
		/// <summary>
		/// Builds an entry from names only, without a type; FullName is computed the same way.
		/// </summary>
		public OptionsPageType(string category, string pageName, UserLevel level) {
			_Category = category;
			_PageName = pageName;
			_Level = level;
		}
		/// <summary>
		/// Any failure while constructing the page is logged and replaced by an
		/// ExceptionDetailsOptionsPage carrying the exception and FullName, so callers get a page
		/// back instead of an exception.
		/// </summary>
		public OptionsPage CreateInstance() {
			try {
				Object instance = Activator.CreateInstance(RealType);
				return (OptionsPage)instance;
			} catch(Exception createPageException) {
				Log.SendException("Exception occurred creating OptionsPage.", createPageException);
				ExceptionDetailsOptionsPage exceptionDetailsOptionsPage = new ExceptionDetailsOptionsPage();
				exceptionDetailsOptionsPage.SetExceptionDetails(createPageException, FullName);
				return exceptionDetailsOptionsPage;
			}
		}
		public DecoupledStorage GetStorage() {
			return new DecoupledStorage(RealType);
		}
		public string Category { get { return _Category; } }
		public string PageName { get { return _PageName; } }
		public string FullName { get { return System.IO.Path.Combine(Category, PageName); } }
		public UserLevel Level { get { return _Level; } }
		protected override string ClassName { get { return ""; } }
		protected override DemandType DemandType { get { return DemandType.OptionsPage; } }
		protected override string UniqueID { get { return FullName; } }
	}
}
