/*
 * Checks how Settings merges a user's page file with the installed base file of the same page. The
 * constructor writes the base Colors.xml under the install path, and the test writes the user's
 * copy under the temporary folder from SettingsFolderTests; a fresh Settings then reads both. The
 * shared collection keeps these tests from running in parallel with the others that change
 * XDG_CONFIG_HOME.
 */
using System;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Settings;
using Xunit;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A page read from the user's file takes the languages that only the installed base file
    /// has.
    /// </summary>
    [Collection("settings folder")]
    public class PageTests : SettingsFolderTests, IDisposable
    {
        private const string Category = "PageTests";

        private static string InstalledFolder
        {
            get { return Path.Combine(ZenmeRixPaths.GetInstance().SettingsInstallPath, Category); }
        }

        public PageTests()
        {
            // The installed base file: two languages.
            Directory.CreateDirectory(InstalledFolder);
            File.WriteAllText(Path.Combine(InstalledFolder, "Colors.xml"), PageFile("CSharp", "1", "XAML", "2"));
        }

        private static string PageFile(string language1, string width1, string language2, string width2)
        {
            return "<!--This is a ZenmeRix settings file--><Page Name=\"Colors\">" +
                "<Language Name=\"" + language1 + "\"><Section Name=\"Caret\"><Option Name=\"Width\" Value=\"" + width1 + "\"/></Section></Language>" +
                "<Language Name=\"" + language2 + "\"><Section Name=\"Caret\"><Option Name=\"Width\" Value=\"" + width2 + "\"/></Section></Language></Page>";
        }

        /// <summary>
        /// PageTests lists IDisposable itself, so this hiding method is the one xUnit calls. It
        /// removes the installed folder, which the base class does not delete, and then lets the
        /// base restore the environment.
        /// </summary>
        public new void Dispose()
        {
            Directory.Delete(InstalledFolder, true);
            base.Dispose();
        }

        [Fact]
        public void ALanguageOnlyTheBaseFileHasIsAddedToAUserFileWithAsManyLanguages()
        {
            // The user's file: as many languages as the base file, one of them another.
            Directory.CreateDirectory(Path.Combine(SettingsFolder, Category));
            File.WriteAllText(Path.Combine(SettingsFolder, Category, "Colors.xml"), PageFile("CSharp", "3", "Basic", "5"));

            Settings read = new Settings();
            Assert.Equal("3", read.Read(Category, "Colors", "CSharp", "Caret", "Width", null));
            Assert.Equal("5", read.Read(Category, "Colors", "Basic", "Caret", "Width", null));
            // XAML is missing from the user's file, so its value 2 comes from the base file, while
            // CSharp takes the user's 3 over the base 1.
            Assert.Equal("2", read.Read(Category, "Colors", "XAML", "Caret", "Width", null));
        }
    }
}
