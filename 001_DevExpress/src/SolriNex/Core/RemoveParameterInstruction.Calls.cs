using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    public partial class RemoveParameterInstruction {
        /// <summary>
        /// The call that the method reference names what it calls: the nearest parent with arguments that does not
        /// hold the reference among its arguments; null when there is none.
        /// </summary>
        private LanguageElement GetMethodCallFromReference(LanguageElement reference) {
            LanguageElement child = reference;
            for (LanguageElement element = reference == null ? null : reference.Parent; element != null; element = element.Parent) {
                IHasArguments call = element as IHasArguments;
                if (call != null && !call.Arguments.Contains(child))
                    return element;
                child = element;
            }
            return null;
        }
    }
}
