/*
 * Combines two AssignmentAnalysisResult values into one through lookup tables keyed first on the
 * left value and then on the right. Sequence describes the first part followed by the second. If
 * the first part's first use is already settled, that part decides alone. A first part that did
 * nothing passes the second through, and the rest consult a per-value table. Parallel describes
 * two alternative branches and yields CanNotBeDetermined whenever one branch's first use is a read
 * and the other's is a write, possible write or no use. The three-argument Sequence adds a return
 * state between the parts, so a return cuts off or weakens the second part.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	/// <summary>
	/// Holds only static combining rules; the private constructor keeps it from being created
	/// outside the class.
	/// </summary>
	public class AssignmentAnalysisRules
	{
		private AssignmentAnalysisRules()
		{
		}

		#region Sequence...
		/// <summary>
		/// Left part wrote without reading, so any read in the second part comes after that write
		/// and every reference-side result becomes AssignedBeforeReferenced. An unknown second part
		/// still gives FirstUseIsAssignment because the write came first. For example,
		/// Sequence(AssignedOnly, CanNotBeDetermined) gives FirstUseIsAssignment, and
		/// Sequence(AssignedOnly, NotReferencedAndNotAssigned) stays AssignedOnly.
		/// </summary>
		private static AssignmentAnalysisResult SequenceAssignedOnly(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.AssignedOnly;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.AssignedOnly;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				// A later possible write leaves the certain first write in place, so only the
				// first use is kept.
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Once the first use is known to be a write, nothing later changes that, so the second
		/// result is ignored.
		/// </summary>
		private static AssignmentAnalysisResult SequenceFirstUseIsAssignment(AssignmentAnalysisResult second)
		{
			return AssignmentAnalysisResult.FirstUseIsAssignment;
		}
		/// <summary>
		/// Likewise, a known first read fixes the result whatever follows.
		/// </summary>
		private static AssignmentAnalysisResult SequenceFirstUseIsReference(AssignmentAnalysisResult second)
		{
			return AssignmentAnalysisResult.FirstUseIsReference;
		}
		/// <summary>
		/// Maps each listed value to itself and any other value to CanNotBeDetermined. This gives
		/// the same outcome as Sequence returning second directly for a first part that did
		/// nothing.
		/// </summary>
		private static AssignmentAnalysisResult SequenceNotReferencedAndNotAssigned(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.AssignedOnly;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.ReferencedOnly;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Left part read without writing. A following write-first or written result makes it
		/// ReferencedBeforeAssigned; for example, Sequence(ReferencedOnly, AssignedOnly) gives
		/// ReferencedBeforeAssigned. Sequence(ReferencedOnly, PossiblyAssigned) gives only
		/// FirstUseIsReference because the write is not certain. An unknown second part keeps the
		/// known first read as FirstUseIsReference, and an empty one leaves ReferencedOnly
		/// unchanged.
		/// </summary>
		private static AssignmentAnalysisResult SequenceReferencedOnly(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.ReferencedOnly;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.ReferencedOnly;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.FirstUseIsReference;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Left part may or may not have written. A second part whose first use is a write settles
		/// it: AssignedBeforeReferenced stays, and AssignedOnly becomes FirstUseIsAssignment. A
		/// read afterwards gives CanNotBeDetermined, because whether that read follows a write
		/// depends on the path taken.
		/// </summary>
		private static AssignmentAnalysisResult SequencePossiblyAssigned(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		#endregion
		#region Parallel...
		/// <summary>
		/// If the other branch is also AssignedBeforeReferenced, the result stays. AssignedOnly or
		/// FirstUseIsAssignment on the other side gives FirstUseIsAssignment, the part both share.
		/// An empty branch makes the write happen on some paths only, giving PossiblyAssigned, and
		/// any read-first branch gives CanNotBeDetermined.
		/// </summary>
		private static AssignmentAnalysisResult ParallelAssignedBeforeReferenced(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Two write-only branches stay AssignedOnly, and a partner that also reads after writing
		/// gives FirstUseIsAssignment. For example, Parallel(AssignedOnly,
		/// NotReferencedAndNotAssigned) is PossiblyAssigned.
		/// </summary>
		private static AssignmentAnalysisResult ParallelAssignedOnly(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.AssignedOnly;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Merged with any branch whose first use is a write, this keeps FirstUseIsAssignment; with
		/// an empty or possibly-writing branch it drops to PossiblyAssigned.
		/// </summary>
		private static AssignmentAnalysisResult ParallelFirstUseIsAssignment(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.FirstUseIsAssignment;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Read-first branches merge only with other read-first branches, each pair giving
		/// FirstUseIsReference. Every other partner, including an empty branch, gives
		/// CanNotBeDetermined.
		/// </summary>
		private static AssignmentAnalysisResult ParallelFirstUseIsReference(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// An empty branch leaves the other branch's write uncertain, so any write-first partner
		/// becomes PossiblyAssigned. Two empty branches stay NotReferencedAndNotAssigned, and a
		/// read-first partner gives CanNotBeDetermined.
		/// </summary>
		private static AssignmentAnalysisResult ParallelNotReferencedAndNotAssigned(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Only a ReferencedBeforeAssigned partner keeps the full result. A ReferencedOnly or
		/// FirstUseIsReference partner keeps just the shared first read.
		/// </summary>
		private static AssignmentAnalysisResult ParallelReferencedBeforeAssigned(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Two read-only branches stay ReferencedOnly, and any other read-first partner reduces the
		/// result to FirstUseIsReference.
		/// </summary>
		private static AssignmentAnalysisResult ParallelReferencedOnly(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.FirstUseIsReference;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.ReferencedOnly;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// A possible write absorbs every write-first or empty partner as PossiblyAssigned and
		/// gives CanNotBeDetermined beside any read-first partner.
		/// </summary>
		private static AssignmentAnalysisResult ParallelPossiblyAssigned(AssignmentAnalysisResult second)
		{
			switch (second)
			{
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.AssignedOnly:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.FirstUseIsReference:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.ReferencedOnly:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.PossiblyAssigned:
					return AssignmentAnalysisResult.PossiblyAssigned;
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		#endregion
		/// <summary>
		/// Result of running first and then second. AssignedBeforeReferenced and
		/// ReferencedBeforeAssigned are returned as they are, since the write and the read have
		/// both already happened in order; CanNotBeDetermined and unlisted values give
		/// CanNotBeDetermined. For example, Sequence(ReferencedOnly, AssignedOnly) goes through
		/// SequenceReferencedOnly to ReferencedBeforeAssigned, while the reversed order gives
		/// AssignedBeforeReferenced.
		/// </summary>
		public static AssignmentAnalysisResult Sequence(AssignmentAnalysisResult first, AssignmentAnalysisResult second)
		{
			switch (first)
			{
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return AssignmentAnalysisResult.AssignedBeforeReferenced;
				case AssignmentAnalysisResult.AssignedOnly:
					return SequenceAssignedOnly(second);
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return SequenceFirstUseIsAssignment(second);
				case AssignmentAnalysisResult.FirstUseIsReference:
					return SequenceFirstUseIsReference(second);
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					// A first part that neither read nor wrote leaves the second result unchanged.
					return second;
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return AssignmentAnalysisResult.ReferencedBeforeAssigned;
				case AssignmentAnalysisResult.ReferencedOnly:
					return SequenceReferencedOnly(second);
				case AssignmentAnalysisResult.PossiblyAssigned:
					return SequencePossiblyAssigned(second);
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}
		/// <summary>
		/// Result when either of two branches may run. Every table mirrors the others, so swapping
		/// first and second gives the same result for the nine listed values. CanNotBeDetermined on
		/// either side, or an unlisted value, gives CanNotBeDetermined.
		/// </summary>
		public static AssignmentAnalysisResult Parallel(AssignmentAnalysisResult first, AssignmentAnalysisResult second)
		{
			switch (first)
			{
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
					return ParallelAssignedBeforeReferenced(second);
				case AssignmentAnalysisResult.AssignedOnly:
					return ParallelAssignedOnly(second);
				case AssignmentAnalysisResult.CanNotBeDetermined:
					return AssignmentAnalysisResult.CanNotBeDetermined;
				case AssignmentAnalysisResult.FirstUseIsAssignment:
					return ParallelFirstUseIsAssignment(second);
				case AssignmentAnalysisResult.FirstUseIsReference:
					return ParallelFirstUseIsReference(second);
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return ParallelNotReferencedAndNotAssigned(second);
				case AssignmentAnalysisResult.ReferencedBeforeAssigned:
					return ParallelReferencedBeforeAssigned(second);
				case AssignmentAnalysisResult.ReferencedOnly:
					return ParallelReferencedOnly(second);
				case AssignmentAnalysisResult.PossiblyAssigned:
					return ParallelPossiblyAssigned(second);
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}

		/// <summary>
		/// Sequence that also knows whether the first part returned. A return state other than the
		/// three listed gives CanNotBeDetermined.
		/// </summary>
		public static AssignmentAnalysisResult Sequence(AssignmentAnalysisResult first, AssignmentAnalysisResult second, ReturnState returnAfterFirstMember)
		{
			switch (returnAfterFirstMember)
			{
				case ReturnState.None:
					return Sequence(first, second);
				// After a certain return the second part is dropped and only first is returned.
				case ReturnState.Returned:
					return first;
				// On a possible return the second part runs on some paths only, so it is first
				// merged with an empty branch. For example, with first AssignedOnly and second
				// ReferencedOnly, Parallel gives CanNotBeDetermined, and SequenceAssignedOnly then
				// gives FirstUseIsAssignment; ReturnState.None would give
				// AssignedBeforeReferenced.
				case ReturnState.PossiblyReturned:
					return Sequence(first, Parallel(second, AssignmentAnalysisResult.NotReferencedAndNotAssigned));
				default:
					return AssignmentAnalysisResult.CanNotBeDetermined;
			}
		}

	}
}
