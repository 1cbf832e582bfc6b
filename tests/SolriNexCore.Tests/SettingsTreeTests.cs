/*
 * Tests Settings, whose values are addressed by category, page, language, section and name. Each
 * test gets an empty settings folder from SettingsFolderTests. Save writes each page to a file
 * named after it inside its category folder, so a second Settings instance sees only what reached
 * disk.
 */
using System;
using System.IO;
using DevExpress.SolriNex.Core.Settings;
using Xunit;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The settings tree (Category, Page, Language, Section, Setting) written to its page files and
    /// read back by a fresh tree, which loads each page from its file when first reached.
    /// </summary>
    [Collection("settings folder")]
    public class SettingsTreeTests : SettingsFolderTests
    {
        [Fact]
        public void ValuesWrittenAndSavedAreReadBackFromThePageFileByLanguageAndSection()
        {
            Settings written = new Settings();
            written.Write("Editor", "Colors", "CSharp", "Caret", "Width", "3");
            written.Write("Editor", "Colors", "CSharp", "Caret", "Blink", "True");
            written.Write("Editor", "Colors", "Basic", "Caret", "Width", "5");
            Assert.True(written.Modified);
            written.Save();
            Assert.False(written.Modified);
            Assert.True(File.Exists(Path.Combine(SettingsFolder, "Editor", "Colors.xml")));

            Settings read = new Settings();
            // The default's type picks how the stored text is converted: "3" becomes the int 3 and
            // "True" the bool true.
            Assert.Equal(3, read.Read("Editor", "Colors", "CSharp", "Caret", "Width", 0));
            Assert.True(read.Read("Editor", "Colors", "CSharp", "Caret", "Blink", false));
            Assert.Equal("5", read.Read("Editor", "Colors", "Basic", "Caret", "Width", "none"));
            // The page holds CSharp and Basic.
            Assert.False(read.HasSingleLanguage("Editor", "Colors"));
        }

        [Fact]
        public void AnEmptyCategoryAndLanguageAreTheRootCategoryAndTheNeutralLanguage()
        {
            Settings written = new Settings();
            // With an empty category, the page file lands directly in the settings folder rather
            // than in a subfolder.
            written.Write("", "General", "", "Main", "Name", "x");
            written.Save();
            Assert.True(File.Exists(Path.Combine(SettingsFolder, "General.xml")));

            Settings read = new Settings();
            // The empty category and language are read back under the names *Root* and *Neutral*.
            Assert.Equal("x", read.Read("*Root*", "General", "*Neutral*", "Main", "Name", null));
            Assert.True(read.HasLanguage(""));
        }

        [Fact]
        public void AMissingOrUnreadableValueGivesTheDefault()
        {
            Settings settings = new Settings();
            settings.Write("Editor", "Fonts", "", "Main", "Size", "large");
            // "large" cannot be read as an int, so the default 12 comes back, yet ValueExist still
            // reports the stored text.
            Assert.Equal(12, settings.Read("Editor", "Fonts", "", "Main", "Size", 12));
            Assert.Equal("d", settings.Read("Editor", "Fonts", "", "Main", "Missing", "d"));
            Assert.True(settings.ValueExist("Editor", "Fonts", "", "Main", "Size"));
            Assert.False(settings.ValueExist("Editor", "Fonts", "", "Main", "Missing"));
        }

        [Fact]
        public void ARemovedLanguageIsGoneAfterSavingWhileTheOthersStay()
        {
            Settings written = new Settings();
            written.Write("Editor", "Tabs", "CSharp", "Main", "Size", "4");
            written.Write("Editor", "Tabs", "Basic", "Main", "Size", "8");
            written.Save();
            // The removal stays in memory until the second Save rewrites the page file without
            // Basic.
            written.RemoveLanguage("Editor", "Tabs", "Basic");
            written.Save();

            Settings read = new Settings();
            Assert.Equal("4", read.Read("Editor", "Tabs", "CSharp", "Main", "Size", null));
            Assert.True(read.HasSingleLanguage("Editor", "Tabs"));
            Assert.False(read.ValueExist("Editor", "Tabs", "Basic", "Main", "Size"));
        }

        [Fact]
        public void AFailedSaveIsReportedAndLeavesTheSettingsModified()
        {
            string zenmeRix = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZenmeRix");
            Directory.CreateDirectory(zenmeRix);
            // A file named Settings takes the place of the settings folder, so Save cannot write
            // the page.
            File.WriteAllText(Path.Combine(zenmeRix, "Settings"), "a file where the folder should be");
            Settings settings = new Settings();
            settings.Write("Editor", "Colors", "", "Main", "Back", "White");

            Exception exception;
            // The failure comes back through the out parameter instead of being thrown, and
            // Modified stays true so the write is not lost.
            settings.Save(false, out exception);

            Assert.NotNull(exception);
            Assert.True(settings.Modified);
        }
    }
}
