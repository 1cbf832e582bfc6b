/*
 * Element filters built on ElementFilterBase: two combine other filters (negation and any-of),
 * four pass the test to the matching ElementFilters method, and two judge a member by visibility
 * and by how it can be reached. Every class here overrides only Apply. SkipChildren therefore
 * stays false, and a walk with any of these filters enters every element's children.
 * InversionFilter does not pass on the wrapped filter's SkipChildren.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Accepts what the filter it wraps rejects.
	/// </summary>
	public class InversionFilter : ElementFilterBase {
		private readonly IElementFilter _Filter;
		public InversionFilter(IElementFilter filter) {
			_Filter = filter;
		}
		public override bool Apply(IElement element) {
			// A null wrapped filter makes this accept nothing.
			return _Filter != null && !_Filter.Apply(element);
		}
	}
	/// <summary>
	/// Accepts what any of its filters accepts.
	/// </summary>
	public class ComplexOrFilter : ElementFilterBase {
		private readonly IElementFilter[] _Filters;
		public ComplexOrFilter(params IElementFilter[] filters) {
			// A null array becomes an empty one, so Apply then returns false. Null entries are
			// passed over, and the first filter that accepts ends the loop: with Method and
			// Property, a property fails the first and is accepted by the second.
			_Filters = filters ?? new IElementFilter[0];
		}
		public override bool Apply(IElement element) {
			foreach(IElementFilter filter in _Filters)
				if(filter != null && filter.Apply(element))
					return true;
			return false;
		}
	}
	public class MethodFilter : ElementFilterBase {
		public override bool Apply(IElement element) {
			return ElementFilters.IsMethod(element);
		}
	}
	public class ConstructorFilter : ElementFilterBase {
		public override bool Apply(IElement element) {
			return ElementFilters.IsConstructor(element);
		}
	}
	public class MemberFilter : ElementFilterBase {
		public static bool IsMember(IElement element) {
			return ElementFilters.IsMember(element);
		}
		public override bool Apply(IElement element) {
			return IsMember(element);
		}
	}
	public class TypeDeclarationFilter : ElementFilterBase {
		public override bool Apply(IElement element) {
			return ElementFilters.IsType(element);
		}
	}
	/// <summary>
	/// Accepts the members of the visibilities given.
	/// </summary>
	public class MemberVisibilityFilter : ElementFilterBase {
		private readonly List<MemberVisibility> _Visibilities;
		public MemberVisibilityFilter(List<MemberVisibility> visibilities) {
			// A null list leaves this filter accepting nothing.
			_Visibilities = visibilities ?? new List<MemberVisibility>();
		}
		public override bool Apply(IElement element) {
			IMemberElement member = element as IMemberElement;
			return member != null && _Visibilities.Contains(member.Visibility);
		}
	}
	/// <summary>
	/// Accepts what can be reached through a type's name: constants, static members and nested
	/// types; with NonPrivate only those that are not private.
	/// </summary>
	public class ConstStaticMembersOrTypesFilter : ElementFilterBase {
		public bool NonPrivate { get; set; }
		public override bool Apply(IElement element) {
			IMemberElement member = element as IMemberElement;
			// Anything that is not an IMemberElement is rejected here, before the type test below,
			// so a type passes only if it is also a member element.
			if(member == null)
				return false;
			IFieldElement field = element as IFieldElement;
			bool reachable = ElementFilters.IsType(element) || member.IsStatic || (field != null && field.IsConst);
			if(!reachable)
				return false;
			// A private static field is reachable but is rejected when NonPrivate is set.
			return !NonPrivate || (member.Visibility != MemberVisibility.Private && member.Visibility != MemberVisibility.PrivateMember);
		}
	}
}
