/*
 * Describes an assembly reference row and exposes its name, version, culture and public key token.
 * It builds the full display name lazily and resolves the reference to an AssemblyInfo through
 * Scope.ResolveAssembly, caching the first success. Resolution tries the full name first and falls
 * back to the bare row name as a partial match.
 */
using System;
using System.Text;
using System.Globalization;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.Diagnostics.MetaData;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class AssemblyReferenceInfo : ModuleItem, IAssemblyReferenceInfo {
		private MetaDataAssemblyRefRow m_Row;
		private CultureInfo m_Culture;
		private String m_FullName;
		private AssemblyInfo m_ResolvedAssembly;
		public AssemblyReferenceInfo(MetaDataScope scope, UInt32 token, ModuleInfo module) : base(scope, token, module) {
			// Links the row back to this info object.
			m_Row = (MetaDataAssemblyRefRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}
		/// <summary>
		/// A null row culture becomes the invariant culture, whose empty Name FormatCulture prints
		/// as "neutral".
		/// </summary>
		private void LoadCulture() {
			if (m_Row.Culture == null) {
				m_Culture = new CultureInfo(String.Empty);
				return;
			}
			m_Culture = new CultureInfo(m_Row.Culture);
		}
		private void LoadFullName() {
			m_FullName = String.Format("{0}, Version={1}, Culture={2}, PublicKeyToken={3}",
				m_Row.Name,
				m_Row.Version,
				FormatUtilities.FormatCulture(Culture),
				FormatUtilities.FormatPublicKeyToken(m_Row.PublicKeyToken)
			);
		}
		/// <summary>
		/// Returns true at once if an assembly is already cached. Any exception, including a failed
		/// cast of the result, is logged with the name inserted into errorMessage and then turned
		/// into false.
		/// </summary>
		private Boolean Resolve(String name, Boolean partial, String errorMessage) {
			if (m_ResolvedAssembly != null) {
				return true;
			}
			try {
				m_ResolvedAssembly = (AssemblyInfo)Scope.ResolveAssembly(name, partial);
				return m_ResolvedAssembly != null;
			}
			catch (System.Exception e) {
				Log.SendException(String.Format(errorMessage, name), e);
				return false;
			}
		}
		private Boolean ResolveFullName() {
			return Resolve(FullName, false, "Could not resolve assembly: {0}. Attempting partial match...");
		}
		private Boolean ResolvePartialName() {
			return Resolve(m_Row.Name, true, "Could not resolve assembly with partial name: {0}.");
		}
		/// <summary>
		/// A failed full-name attempt, whether null or an exception, falls back to the partial
		/// name. The result can still be null, and because nothing is then cached, the next call
		/// tries both lookups again.
		/// </summary>
		public AssemblyInfo Resolve() {
			if (m_ResolvedAssembly == null) {
				if (!ResolveFullName()) {
					ResolvePartialName();
				}
			}
			return m_ResolvedAssembly;
		}
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if ((options & DisplayTextOptions.UseFullAssemblyNames) == DisplayTextOptions.UseFullAssemblyNames) {
				builder.Append(FullName);
			}
			else {
				builder.Append(Name);
			}
		}
		public override String Name { get { return m_Row.Name; } }
		/// <summary>
		/// True only after a lookup has returned an assembly.
		/// </summary>
		public Boolean Resolved { get { return m_ResolvedAssembly != null; } }

		IAssemblyInfo IAssemblyReferenceInfo.Resolve() { return Resolve(); }

		public Version Version { get { return m_Row.Version; } }
		public CultureInfo Culture {
			get {
				if (m_Culture == null) {
					LoadCulture();
				}
				return m_Culture;
			}
		}
		public Byte[] PublicKeyToken { get { return m_Row.PublicKeyToken; } }
		public String FullName {
			get {
				if (m_FullName == null) {
					LoadFullName();
				}
				return m_FullName;
			}
		}
	}
}
