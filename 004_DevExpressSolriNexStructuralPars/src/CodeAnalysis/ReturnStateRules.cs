/*
 * Combines the three shown ReturnState values under two rules, one for steps that run one after
 * another and one for alternative paths. Both methods are static lookup tables. Any value outside
 * the listed pairs falls through to None.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public class ReturnStateRules
	{
		/// <summary>
		/// The private constructor stops instances from being made, so the class is used only
		/// through its static methods.
		/// </summary>
		ReturnStateRules()
		{
		}

		/// <summary>
		/// For consecutive steps, the result is the stronger of the two states, ranked None,
		/// PossiblyReturned, Returned. For example, PossiblyReturned followed by None stays
		/// PossiblyReturned.
		/// </summary>
		public static ReturnState Sequence(ReturnState first, ReturnState second)
		{
			if (first == ReturnState.None && second == ReturnState.None)
				return ReturnState.None;
			if (first == ReturnState.None && second == ReturnState.PossiblyReturned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.None && second == ReturnState.Returned)
				return ReturnState.Returned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.None)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.PossiblyReturned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.Returned)
				return ReturnState.Returned;
			// Once the first step has Returned, the second step cannot change the result, whatever
			// its state.
			if (first == ReturnState.Returned)
				return ReturnState.Returned;
			return ReturnState.None;
		}

		/// <summary>
		/// For alternative paths, the result is Returned only if both paths are Returned, and None
		/// only if both are None. Any mix, such as Returned with None, gives PossiblyReturned.
		/// </summary>
		public static ReturnState Parallel(ReturnState first, ReturnState second)
		{
			if (first == ReturnState.None && second == ReturnState.None)
				return ReturnState.None;
			if (first == ReturnState.None && second == ReturnState.PossiblyReturned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.None && second == ReturnState.Returned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.None)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.PossiblyReturned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.PossiblyReturned && second == ReturnState.Returned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.Returned && second == ReturnState.None)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.Returned && second == ReturnState.PossiblyReturned)
				return ReturnState.PossiblyReturned;
			if (first == ReturnState.Returned && second == ReturnState.Returned)
				return ReturnState.Returned;
			// This is reached only for values outside the three shown states.
			return ReturnState.None;
		}
	}
}
