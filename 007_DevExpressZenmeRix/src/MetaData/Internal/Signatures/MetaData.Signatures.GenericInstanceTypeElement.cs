/*
 * Parses a generic instantiation: Parse skips the leading element-type value, reads the generic
 * type element, then reads a count and that many argument elements. GetRealType returns the
 * generic type element itself, so the proxy base forwards most ITypeInfo members to it, while
 * names and display text are rebuilt here with the arguments added. FullName and
 * FullyQualifiedName build a bracketed, reflection-style name through GetName. BuildDisplayText
 * writes a C#-like name with angle brackets. IsGenericDefinition reports whether the arguments are
 * exactly the enclosing type's own type parameters, in order.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.ZenmeRix.Utils;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a representation of a non-generic type that implements a generic interface
	/// or is derived from a generic class.
	/// For example, because class List&lt;(Of &lt;T&gt;&gt;) implements the interface IEnumerable&lt;(Of &lt;T&gt;&gt;), all instances of List&lt;(Of &lt;T&gt;&gt;) 
	/// implement IEnumerable&lt;(Of &lt;T&gt;&gt;).
	/// </summary>
	internal class GenericInstanceTypeElement : TypeInfoProxyElement {
		#region Constructors
		public GenericInstanceTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// IsGeneric is overridden to return true in this class, so the base branch is reached only
		/// when a subclass overrides IsGeneric.
		/// </summary>
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if(this.IsGeneric) {
				if((options & DisplayTextOptions.QualifyNames) == DisplayTextOptions.QualifyNames) {
					builder.Append('[');
					((IDisplayableItem)this.Assembly).BuildDisplayText(builder, options);
					builder.Append(']');
				}
				string name;
				if((options & DisplayTextOptions.FullNames) == DisplayTextOptions.FullNames)
					name = this.RealType.FullName;
				else
					name = this.Name;
				// Strips the arity suffix, so "List`1" becomes "List". Because the test is
				// tickIndex > 0, a name with no backtick, or one that starts with a backtick, is
				// kept as it is.
				int tickIndex = name.LastIndexOf('`');
				if(tickIndex > 0)
					name = name.Substring(0, tickIndex);
				builder.Append(name);
				builder.Append('<');
				// The first argument is written without a separator and each later one is preceded
				// by a comma, giving for example "Dictionary<K,V>". With zero arguments the output
				// is "Name<>".
				if(m_GenericArguments.Length > 0)
					((IDisplayableItem)m_GenericArguments[0]).BuildDisplayText(builder, options);
				if(m_GenericArguments.Length > 1) {
					for(int i = 1; i < m_GenericArguments.Length; i++) {
						builder.Append(',');
						((IDisplayableItem)m_GenericArguments[i]).BuildDisplayText(builder, options);
					}
				}
				builder.Append('>');
			}
			else
				base.BuildDisplayText(builder, options);
		}
		protected override ITypeInfo GetRealType() { return m_GenericType; }
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_GenericType = parser.ReadType(this.Owner);
			// The argument array is sized from the count read from the signature, so a count of
			// zero leaves an empty array rather than null.
			uint argc = parser.ReadValue();
			m_GenericArguments = new TypeElement[argc];
			for(int i = 0; i < argc; i++)
				m_GenericArguments[i] = parser.ReadType(this.Owner);
		}
		#endregion
		#region Internals
		private TypeElement m_GenericType;
		private TypeElement[] m_GenericArguments;
		internal TypeElement GenericType { get { return m_GenericType; } }
		/// <summary>
		/// Builds the real type's full name followed by the argument list. For example,
		/// "System.Collections.Generic.List`1" with an Int32 argument gives
		/// "System.Collections.Generic.List`1[[System.Int32]]". Generic-parameter arguments are
		/// written by bare name without inner brackets, the list is left out for a generic
		/// definition, and the fully qualified form appends ", " and the assembly's full name. The
		/// pooled builder is released in finally, so it is returned even when a name lookup throws.
		/// </summary>
		private string GetName(bool fullyQualified) {
			StringBuilder sb = MemoryHelper.RequestStringBuilder();
			try {
				sb.Append(this.RealType.FullName);
				if(!this.IsGenericDefinition) {
					sb.Append('[');
					for(int i = 0; i < m_GenericArguments.Length; i++) {
						if(i > 0)
							sb.Append(',');
						TypeElement arg = m_GenericArguments[i];
						if(arg.IsGenericParameter)
							sb.Append(arg.Name);
						else
							sb.AppendFormat("[{0}]", fullyQualified ? arg.FullyQualifiedName : arg.FullName);
					}
					sb.Append(']');
				}
				if(fullyQualified) {
					sb.Append(", ");
					sb.Append(this.RealType.Assembly.FullName);
				}
				return sb.ToString();
			}
			finally {
				MemoryHelper.ReleaseStringBuilder(sb);
			}
		}
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override string FullName { get { return this.GetName(false); } }
		public override string FullyQualifiedName { get { return this.GetName(true); } }
		public override ITypeInfo GenericDefinition { get { return m_GenericType; } }
		public override bool IsGeneric { get { return true; } }
		public override bool IsGenericDefinition {
			get {
				// Walks up through TypeSpecInfo owners until it reaches the enclosing type; a null
				// result means there is no enclosing type to compare against.
				ITypeInfo parent = this.GetParentType();
				while(parent is DevExpress.ZenmeRix.MetaData.Internal.Info.TypeSpecInfo)
					parent = ((DevExpress.ZenmeRix.MetaData.Internal.Info.TypeSpecInfo)(parent)).Owner;
				if(parent == null)
					return false;
				if(parent.GenericArguments.Length != m_GenericArguments.Length)
					return false;
				// Each argument must be a GenericVarTypeElement whose index equals its position.
				// For example, <!0,!1> inside a two-parameter type passes, while <!1,!0> fails.
				for(int i = 0; i < m_GenericArguments.Length; i++) {
					if(!(m_GenericArguments[i] is GenericVarTypeElement) ||
						((GenericVarTypeElement)(m_GenericArguments[i])).Index != i)
						return false;
				}
				return true;
			}
		}
		public override bool HasGenericParameters {
			get {
				// True as soon as any argument reports generic parameters; an empty argument list
				// gives false.
				foreach(ITypeInfo gen in m_GenericArguments) {
					if(gen.HasGenericParameters)
						return true;
				}
				return false;
			}
		}
		public override ITypeInfo[] GenericArguments { get { return m_GenericArguments; } }
		#endregion
		#endregion
	}
}
