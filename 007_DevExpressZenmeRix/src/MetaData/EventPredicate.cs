/*
 * Test applied to an event; returning true selects it in event searches on types.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate bool EventPredicate(IEventInfo ev);
}
