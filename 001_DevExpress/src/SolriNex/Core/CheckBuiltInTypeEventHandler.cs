/*
 * Takes a type name and reports its answer by setting a ref bool.
 */
namespace DevExpress.SolriNex.Core
{

   public delegate void CheckBuiltInTypeEventHandler( string typeName,
                                                        ref bool result );
}
