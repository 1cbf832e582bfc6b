/*
 * Checks that StructureChangedEventArgs.FromCodeDifference takes the level from where the added
 * node sits: Invoice, under namespace Shop, is a Type, and Line, under Invoice, is a NestedType.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The level of a structural change, read from the parser's difference.
    /// </summary>
    public class StructureChangedEventArgsTests
    {
        [Fact]
        public void AClassInANamespaceIsATypeAndAClassInAClassANestedType()
        {
            Namespace ns = new Namespace("Shop");
            Class outer = new Class("Invoice");
            Class inner = new Class("Line");
            ns.AddNode(outer);
            // Both links are made before the differences are built, so each class already has its
            // parent when its level is read.
            outer.AddNode(inner);

            Assert.Equal(LevelType.Type, StructureChangedEventArgs.FromCodeDifference(null, new CodeDifference(CodeDifferenceType.NodeAdded, outer)).Level);
            Assert.Equal(LevelType.NestedType, StructureChangedEventArgs.FromCodeDifference(null, new CodeDifference(CodeDifferenceType.NodeAdded, inner)).Level);
        }
    }
}
