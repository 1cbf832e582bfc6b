using System.Threading;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The preview of a template: its «…» commands become readable text or go.
    /// </summary>
    public class TextExpansionPreviewHelperTests
    {
        public TextExpansionPreviewHelperTests()
        {
            // The host's loader sets up the services the preview reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void AChoiceListShowsEveryChoiceAndACommandWithoutArgumentsGoes()
        {
            string text = "Pick «Intellassist(\"first\",\"second\")» and «Caret)» here";
            // A command that the preview cannot rewrite would keep it looping: it gets 10 seconds.
            Thread preview = new Thread(() => TextExpansionPreviewHelper.ExpandTextForPreview(ref text));
            preview.IsBackground = true;
            preview.Start();
            Assert.True(preview.Join(10000));
            Assert.Equal("Pick first or second and  here", text);
        }
    }
}
