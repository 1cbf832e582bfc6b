/*
 * Receives number text as a string and answers through a ref bool.
 */
namespace DevExpress.SolriNex.Core
{

   public delegate void CheckNumberEventHandler( string number, ref bool result );
}
