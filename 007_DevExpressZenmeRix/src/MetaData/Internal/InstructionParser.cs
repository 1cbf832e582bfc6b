using System;
using System.Collections.Generic;
using System.Reflection;
using System.Reflection.Emit;

namespace DevExpress.ZenmeRix.MetaData.Internal {
	/// <summary>
	/// Decodes the IL bytes of a method body into instructions (ECMA-335 III). The opcode table
	/// (names, operand kinds, flow and stack behaviour) is taken from System.Reflection.Emit.OpCodes.
	/// </summary>
	internal class InstructionParser {
		static readonly Dictionary<int, OpCode> g_OpCodes = new Dictionary<int, OpCode>();

		static InstructionParser() {
			foreach (System.Reflection.FieldInfo field in typeof(OpCodes).GetFields(BindingFlags.Public | BindingFlags.Static)) {
				OpCode code = (OpCode)field.GetValue(null);
				g_OpCodes[(ushort)code.Value] = code;
			}
		}

		readonly MetaDataScope _Scope;
		readonly byte[] _Body;
		int _Position;

		public InstructionParser(MetaDataScope scope, byte[] body) {
			_Scope = scope;
			_Body = body;
		}

		public List<Instruction> Parse() {
			List<Instruction> result = new List<Instruction>();
			_Position = 0;
			while (_Position < _Body.Length) {
				int offset = _Position;
				int value = _Body[_Position++];
				// 0xFE opens the two-byte opcodes.
				if (value == 0xFE)
					value = 0xFE00 | _Body[_Position++];
				OpCode code;
				if (!g_OpCodes.TryGetValue(value, out code))
					throw new MetaDataException("Unknown IL opcode 0x{0} at offset {1}.", value.ToString("x"), offset);
				object operand = ReadOperand(code.OperandType);
				result.Add(new Instruction(offset, code.Name, (InlineArgumentType)Enum.Parse(typeof(InlineArgumentType), code.OperandType.ToString()),
					ToEnum<ControlFlowType>(code.FlowControl.ToString()), ToEnum<PushStackData>(code.StackBehaviourPush.ToString()),
					ToEnum<PopStackData>(code.StackBehaviourPop.ToString()), operand));
			}
			return result;
		}

		/// <summary>
		/// Emit's names differ only by underscores and case (Cond_Branch, Popi_popi); a stack
		/// behaviour with no counterpart here counts as variable.
		/// </summary>
		static T ToEnum<T>(string emitName) {
			string name = emitName.Replace("_", "");
			foreach (string candidate in Enum.GetNames(typeof(T))) {
				if (string.Equals(candidate, name, StringComparison.OrdinalIgnoreCase))
					return (T)Enum.Parse(typeof(T), candidate);
			}
			return (T)Enum.Parse(typeof(T), typeof(T) == typeof(PushStackData) ? "VarPush" : "VarPop");
		}

		object ReadOperand(OperandType type) {
			switch (type) {
				case OperandType.InlineNone:
					return null;
				case OperandType.ShortInlineBrTarget: {
					int delta = (sbyte)_Body[_Position++];
					return _Position + delta;
				}
				case OperandType.InlineBrTarget: {
					int delta = ReadInt32();
					return _Position + delta;
				}
				case OperandType.InlineSwitch: {
					int count = ReadInt32();
					int[] deltas = new int[count];
					for (int i = 0; i < count; i++)
						deltas[i] = ReadInt32();
					// Targets are relative to the end of the whole switch instruction.
					for (int i = 0; i < count; i++)
						deltas[i] += _Position;
					return deltas;
				}
				case OperandType.ShortInlineI:
					return (sbyte)_Body[_Position++];
				case OperandType.ShortInlineVar:
					return _Body[_Position++];
				case OperandType.InlineVar: {
					ushort index = BitConverter.ToUInt16(_Body, _Position);
					_Position += 2;
					return index;
				}
				case OperandType.InlineI:
					return ReadInt32();
				case OperandType.InlineI8: {
					long value = BitConverter.ToInt64(_Body, _Position);
					_Position += 8;
					return value;
				}
				case OperandType.ShortInlineR: {
					float value = BitConverter.ToSingle(_Body, _Position);
					_Position += 4;
					return value;
				}
				case OperandType.InlineR: {
					double value = BitConverter.ToDouble(_Body, _Position);
					_Position += 8;
					return value;
				}
				case OperandType.InlineString: {
					// The token's rid is the offset of the string in the #US heap.
					uint token = (uint)ReadInt32();
					return _Scope.MetaData.GetUSHeapRow(token & 0x00FFFFFF);
				}
				default:
					// Field, method, type, token and signature operands are metadata tokens.
					return (uint)ReadInt32();
			}
		}

		int ReadInt32() {
			int value = BitConverter.ToInt32(_Body, _Position);
			_Position += 4;
			return value;
		}
	}
}
