/*
 * Declares a release predicate over a cached member type, a priority and a current time, and a
 * generic single-element callback.
 */
namespace DevExpress.SolriNex.StructuralParser {
  public delegate bool MembersReleaseCriteria(ICachedMemberType type, IPriority priority, long currentTime);
  public delegate void MetaDataElementFunc<T>(T element);
}
