using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
	/// <summary>
	/// The manager's walks from an element up to what holds it (its member, method, call or argument), and the
	/// placing of a saved element into its file for the search.
	/// </summary>
	public partial class CascadeReplacementManager {
		static IMemberElement GetMember(LanguageElement element) {
			for(LanguageElement node = element; node != null; node = node.Parent)
				if(node is IMemberElement)
					return (IMemberElement)node;
			return null;
		}
		static IMethodElement GetMethod(LanguageElement element) {
			for(LanguageElement node = element; node != null; node = node.Parent)
				if(node is IMethodElement)
					return (IMethodElement)node;
			return null;
		}
		/// <summary>
		/// The reference to the method of the call that holds the element (the element itself when it is one).
		/// </summary>
		static IElement GetMethodReference(LanguageElement element) {
			for(LanguageElement node = element; node != null; node = node.Parent) {
				if(node is MethodReferenceExpression || node is IMethodReferenceExpression)
					return node;
				MethodCallExpression callExpression = node as MethodCallExpression;
				if(callExpression != null && callExpression.Reference != null)
					return callExpression.Reference;
				MethodCall call = node as MethodCall;
				if(call != null && call.Source != null)
					return call.Source;
			}
			return null;
		}
		/// <summary>
		/// The argument of a call that holds the element (the element itself when it is one); null outside any.
		/// </summary>
		static LanguageElement GetActiveArgument(LanguageElement element) {
			for(LanguageElement node = element; node != null; node = node.Parent) {
				IHasArguments call = node.Parent as IHasArguments;
				if(call != null && call.Arguments != null && call.Arguments.IndexOf(node) >= 0)
					return node;
			}
			return null;
		}
		/// <summary>
		/// Puts the saved element into its file at the place GetInjectPoint finds, so that the search sees it as
		/// written there; false when it can't be placed.
		/// </summary>
		bool InjectElement(LanguageElement element, bool clearNodes) {
			if(element == null || element.FileNode == null)
				return false;
			string fileName = element.FileNode.Name;
			if(SolriNex.StrUtil.IsNullOrEmpty(fileName))
				return false;
			SourcePoint point = GetInjectPoint(element.FileNode, element);
			PrepareElementForInject(element, clearNodes);
			return SolriNex.Refactoring.InjectFakeElement(fileName, point, element);
		}
	}
}
