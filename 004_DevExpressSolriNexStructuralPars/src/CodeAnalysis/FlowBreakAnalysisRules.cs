/*
 * Combines flow break results and break kinds from two program graph parts that run one after
 * another (Sequence) or as alternatives (Parallel). Any input value not handled by a branch yields
 * CanNotBeDetermined.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
	public class FlowBreakAnalysisRules {

		#region Constructors
		private FlowBreakAnalysisRules() {
		}
		#endregion


		private static FlowBreakAnalysisResult SequenceCanNotBeDetermined(FlowBreakAnalysisResult second) {
			if (second == FlowBreakAnalysisResult.CanNotBeDetermined) return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (second == FlowBreakAnalysisResult.Breaked)			  return FlowBreakAnalysisResult.Breaked;
			if (second == FlowBreakAnalysisResult.NotBreaked)		  return FlowBreakAnalysisResult.CanNotBeDetermined;
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}

		private static FlowBreakAnalysisResult SequenceNotBreaked(FlowBreakAnalysisResult second) {
			if (second == FlowBreakAnalysisResult.CanNotBeDetermined) return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (second == FlowBreakAnalysisResult.Breaked)			  return FlowBreakAnalysisResult.Breaked;
			if (second == FlowBreakAnalysisResult.NotBreaked)		  return FlowBreakAnalysisResult.NotBreaked;
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}
		private static FlowBreakAnalysisResult ParallelBreaked(FlowBreakAnalysisResult second) {
			if (second == FlowBreakAnalysisResult.CanNotBeDetermined) return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (second == FlowBreakAnalysisResult.Breaked)			  return FlowBreakAnalysisResult.Breaked;
			if (second == FlowBreakAnalysisResult.NotBreaked)		  return FlowBreakAnalysisResult.CanNotBeDetermined;
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}

		private static FlowBreakAnalysisResult ParallelNotBreaked(FlowBreakAnalysisResult second) {
			if (second == FlowBreakAnalysisResult.CanNotBeDetermined) return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (second == FlowBreakAnalysisResult.Breaked)			  return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (second == FlowBreakAnalysisResult.NotBreaked)		  return FlowBreakAnalysisResult.NotBreaked;
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}

		/// <summary>
		/// The first part decides first. If it is Breaked, the second never runs, so the result is
		/// Breaked. If it is NotBreaked, the second part's result stands. If it is undetermined,
		/// only a Breaked second part gives a certain Breaked. For example,
		/// Sequence(CanNotBeDetermined, NotBreaked) gives CanNotBeDetermined.
		/// </summary>
		public static FlowBreakAnalysisResult Sequence(FlowBreakAnalysisResult first, FlowBreakAnalysisResult second) {
			if (first == FlowBreakAnalysisResult.CanNotBeDetermined) 	return SequenceCanNotBeDetermined(second);
			if (first == FlowBreakAnalysisResult.Breaked)	 			return FlowBreakAnalysisResult.Breaked;
			if (first == FlowBreakAnalysisResult.NotBreaked)			return SequenceNotBreaked(second);
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}

		/// <summary>
		/// Both alternatives must agree. Breaked with Breaked gives Breaked, and NotBreaked with
		/// NotBreaked gives NotBreaked. Any mix, or any undetermined side, gives
		/// CanNotBeDetermined. For example, Parallel(Breaked, NotBreaked) gives CanNotBeDetermined.
		/// </summary>
		public static FlowBreakAnalysisResult Parallel(FlowBreakAnalysisResult first, FlowBreakAnalysisResult second) {
			if (first == FlowBreakAnalysisResult.CanNotBeDetermined) 	return FlowBreakAnalysisResult.CanNotBeDetermined;
			if (first == FlowBreakAnalysisResult.Breaked)	 			return ParallelBreaked (second);
			if (first == FlowBreakAnalysisResult.NotBreaked)			return ParallelNotBreaked(second);
			return FlowBreakAnalysisResult.CanNotBeDetermined;
		}
		/// <summary>
		/// A Break, Throw or Return in the first part ends the sequence, so that kind is kept. A
		/// None first part passes the second part on. Otherwise, an undetermined second part wins,
		/// a None second part keeps the first, and any other second kind replaces it.
		/// </summary>
		public static FlowBreakElementType GetSequenceFlowBreakElement(FlowBreakElementType first, FlowBreakElementType second) {
			if (first == FlowBreakElementType.Break   ||
				first == FlowBreakElementType.Throw   ||
				first == FlowBreakElementType.Return  ) return first;
			if (first == FlowBreakElementType.None  ) return second;
			if (second== FlowBreakElementType.CanNotBeDetermined) return second;
			if (second== FlowBreakElementType.None  ) return first;
			return second;
		}

		/// <summary>
		/// Alternatives agree only when both kinds match. For example, Return with Throw gives
		/// CanNotBeDetermined.
		/// </summary>
		public static FlowBreakElementType GetParallelFlowBreakElement(FlowBreakElementType first, FlowBreakElementType second) {
			if (first != second) return FlowBreakElementType.CanNotBeDetermined;
			return first;
		}
	}
}
