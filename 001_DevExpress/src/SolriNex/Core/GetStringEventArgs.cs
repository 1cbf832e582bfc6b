/*
 * Asks handlers for a string value. Parameters arrive either parsed from text into a reused
 * collection or as a collection the caller supplies. Handlers answer through Value, and each
 * SetValues resets it to null.
 */
namespace DevExpress.SolriNex.Core
{
    public class GetStringEventArgs
    {
        // Private data members
        private ParameterCollection parameters;
        private string value;

        // Initializers
        public GetStringEventArgs()
        {
            ClearValues();
        }
        public GetStringEventArgs(string parameters)
        {
            SetValues(parameters);
        }
        public GetStringEventArgs(ParameterCollection parameters)
        {
            SetValues(parameters);
        }
        internal void SetValues(string parameters)
        {
            if (this.parameters == null)
                this.parameters = new ParameterCollection();
            // An existing collection is reused and refilled, while the other overload adopts the
            // caller's collection object as is.
            this.parameters.AssignValues(parameters);
            this.value = null;
        }
        internal void SetValues(ParameterCollection parameters)
        {
            this.parameters = parameters;
            this.value = null;
        }
        internal void ClearValues()
        {
            // The collection is emptied in place, so a collection adopted from a caller is emptied
            // too. After the parameterless constructor, Parameters stays null.
            if (parameters != null)
                parameters.Clear();
            this.value = null;
        }

        // Public properties
        public ParameterCollection Parameters { get { return parameters; } }
        public string Value { get { return value; } set { this.value = value; } }
    }
}
