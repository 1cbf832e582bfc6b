/*
 * Round-trips a TemplateData whose context was set to null through BinaryFormatter in memory. It
 * then checks that the expansion survives and that the loaded copy's context matches.
 */
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// An expansion of a template, as the templates' storage saves and loads it.
    /// </summary>
    public class TemplateDataTests
    {
        [Fact]
        public void AnExpansionWhoseContextWasClearedLoadsBackAndMatchesEverywhere()
        {
            TemplateData data = new TemplateData();
            data.Expansion = "for (;;) {}";
            data.SetContext(null);

            BinaryFormatter formatter = new BinaryFormatter();
            MemoryStream stream = new MemoryStream();
            formatter.Serialize(stream, data);
            // Rewinds the stream, which Serialize left at its end, so Deserialize reads from the
            // first byte.
            stream.Position = 0;
            TemplateData loaded = (TemplateData)formatter.Deserialize(stream);

            Assert.Equal("for (;;) {}", loaded.Expansion);
            Assert.True(loaded.ContextMatches());
        }
    }
}
