 /*
  * Tracks the active state provider through a lazily created StateStack and lists the state
  * providers registered under the StateServices extension category. FinalizeService drops the
  * stack, so the next access starts a new one.
  */
 using System;

namespace DevExpress.SolriNex.Core
{
    public class StateServices : Service
    {
        private StateStack _StateStack = null;

        public const string ExtensionCategory = "StateServices";
        public StateServices()
        {
        }

        protected internal override void InitializeService(InitializeCause cause)
        {
        }
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            _StateStack = null;
        }
        protected internal override string Name { get { return "States"; } }

        public void ActivateState(StateProviderBase state)
        {
       		// Pushes only when state is not already the stack's ActiveState, so activating the
       		// active state twice adds nothing.
       		if (ActiveState != state)
            {
                StateStack.Push(state);
            }
        }

        public void DeactivateState(StateProviderBase state)
        {
            StateStack.Pop(state);
        }

        public bool IsActive(StateProviderBase state)
        {
            return state == this.ActiveState;
        }

        public bool InStack(StateProviderBase state)
        {
            return StateStack != null && StateStack.InStack(state);
        }

        public bool InStack(string stateName)
        {
            return StateStack != null && StateStack.InStack(stateName);
        }

        public StateProviderBase[] Providers
        {
            get
            {
                // Returns an empty array before SolriNex is initialized. The copy into
                // StateProviderBase[] throws InvalidCastException if any extension in this
                // category is not a StateProviderBase.
                PlugInExtension[] extensions = SolriNex.PlugInExtensions[ExtensionCategory];
                StateProviderBase[] result = new StateProviderBase[extensions.Length];
                extensions.CopyTo(result, 0);
                return result;
            }
        }

        public StateStack StateStack
        {
            get
            {
                if (_StateStack == null)
                {
                    _StateStack = new StateStack();
                }
                return _StateStack;
            }
        }

        public StateProviderBase ActiveState
        {
            get
            {
                return StateStack.ActiveState;
            }
        }
    }
}
