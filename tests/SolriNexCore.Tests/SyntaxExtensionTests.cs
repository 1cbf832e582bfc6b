/*
 * Checks that a SyntaxExtension without a file name leaves the document's parser with no language,
 * and that setting FileName later lets ApplyTo load that file.
 */
using System.IO;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Controls.Compona.SourceCode;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A plug-in's syntax extension: made without a file, it loads its syntax file later.
    /// </summary>
    public class SyntaxExtensionTests
    {
        /// <summary>
        /// Adds nothing, so the test sees only SyntaxExtension's own behaviour.
        /// </summary>
        private class PlainExtension : SyntaxExtension
        {
        }

        [Fact]
        public void AnExtensionMadeWithoutAFileAppliesNothingUntilItIsGivenOne()
        {
            PlainExtension extension = new PlainExtension();
            SyntaxDocument document = new SyntaxDocument();
            extension.ApplyTo(document);
            Assert.Null(document.Parser.Language);

            string file = Path.GetTempFileName();
            try
            {
                File.WriteAllText(file, "<Language Name=\"Pascal\"/>");
                extension.FileName = file;
                extension.ApplyTo(document);
                // The language's name comes from the Name attribute of the file's root element.
                Assert.Equal("Pascal", document.Parser.Language.Name);
            }
            finally
            {
                // Runs even when an assertion fails, so the temporary file is removed either way.
                File.Delete(file);
            }
        }
    }
}
