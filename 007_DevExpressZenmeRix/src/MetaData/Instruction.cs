namespace DevExpress.ZenmeRix.MetaData {
	/// <summary>
	/// One IL instruction of a method body (ECMA-335 III): its offset in the body, the opcode's
	/// name, what follows it inline, how it moves control and the stack, and the inline operand.
	/// </summary>
	public class Instruction {
		readonly int _Offset;
		readonly string _Name;
		readonly InlineArgumentType _ArgumentType;
		readonly ControlFlowType _ControlFlow;
		readonly PushStackData _Push;
		readonly PopStackData _Pop;
		readonly object _Operand;

		public Instruction(int offset, string name, InlineArgumentType argumentType, ControlFlowType controlFlow, PushStackData push, PopStackData pop, object operand) {
			_Offset = offset;
			_Name = name;
			_ArgumentType = argumentType;
			_ControlFlow = controlFlow;
			_Push = push;
			_Pop = pop;
			_Operand = operand;
		}
		public int Offset { get { return _Offset; } }
		public string Name { get { return _Name; } }
		public InlineArgumentType ArgumentType { get { return _ArgumentType; } }
		public ControlFlowType ControlFlow { get { return _ControlFlow; } }
		public PushStackData Push { get { return _Push; } }
		public PopStackData Pop { get { return _Pop; } }
		/// <summary>
		/// Branch targets are absolute offsets (an int[] for switch), ldstr gives the string, a
		/// token operand gives the token, numbers and variable indexes give their value, and an
		/// instruction without operand gives null.
		/// </summary>
		public object Operand { get { return _Operand; } }
	}
}
