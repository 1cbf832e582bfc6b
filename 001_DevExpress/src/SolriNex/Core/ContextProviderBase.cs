/*
 * Abstract base for context providers. Subclasses decide IsContextSatisfied from a parameter
 * string, and event args are recycled per provider.
 */
namespace DevExpress.SolriNex.Core {
	using DevExpress.SolriNex.Diagnostics.Core;
	using System.ComponentModel;

	public abstract class ContextProviderBase : ProviderBase, IContextProvider {
		ContextSatisfiedEventArgs _ContextSatisfiedArgs;
		public abstract bool IsContextSatisfied(string parameters);
		/// <summary>
		/// Creates the args object once and refills it on every call. A caller holding an earlier
		/// result therefore sees the values from the latest call.
		/// </summary>
		protected ContextSatisfiedEventArgs GetContextSatisfiedArgs(ParameterCollection parameters) {
			if(_ContextSatisfiedArgs == null)
				_ContextSatisfiedArgs = new ContextSatisfiedEventArgs();
			_ContextSatisfiedArgs.SetValues(parameters);
			return _ContextSatisfiedArgs;
		}
		/// <summary>
		/// Both paths only expose DisplayName and ProviderName, hidden from designers, IntelliSense
		/// and serialization.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string DisplayPath { get { return DisplayName; } }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string ContextPath { get { return ProviderName;} }
	}
}
