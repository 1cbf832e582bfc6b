/*
 * Registers a holder named CR_Editor with a host built from null, then adds a set that maps that
 * name to a null list, and passes if AddAdornments throws nothing.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A document's adornment host, given the adornment set of a decorator.
    /// </summary>
    public class DocumentAdornmentsHostTests
    {
        [Fact]
        public void ASetWhoseHolderHasNoListIsAddedWithoutError()
        {
            DocumentAdornmentsHost host = new DocumentAdornmentsHost(null);
            host.RegisterHolder(new DocumentAdornmentsHolder("CR_Editor"));
            AdornmentSet adornments = new AdornmentSet();
            adornments.Add("CR_Editor", null);

            Assert.Null(Record.Exception(() => host.AddAdornments(adornments)));
        }
    }
}
