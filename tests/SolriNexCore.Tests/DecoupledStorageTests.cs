/*
 * Writes typed values through DecoupledStorage under the category "Example", disposes the storage
 * and reads the values back with a new storage on the same page. The tests cover defaults for
 * missing or unreadable values, colours, encoded texts, language and folder scopes, folder
 * deletion, and AliasCollection's Save and Load. The base class provides SettingsFolder. The xUnit
 * collection keeps these tests from running in parallel with the others in it that share that
 * folder.
 */
using System.Drawing;
using System.IO;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// An options page's settings written with DecoupledStorage (an XML file of the page in its
    /// category's folder, written when the storage is disposed) and read back by a new storage,
    /// the aliases kept on such a page among them.
    /// </summary>
    [Collection("settings folder")]
    public class DecoupledStorageTests : SettingsFolderTests
    {
        public DecoupledStorageTests()
        {
            // The host's loader sets up the services the storage reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        /// <summary>
        /// Every storage here uses the category "Example", so the page name picks the file, such as
        /// Core.xml under SettingsFolder/Example.
        /// </summary>
        private static DecoupledStorage Storage(string page)
        {
            return new DecoupledStorage("Example", page);
        }

        [Fact]
        public void SettingsWrittenAreReadBackByANewStorageFromThePageFile()
        {
            using (DecoupledStorage storage = Storage("Core"))
            {
                storage.WriteString("Editor", "Font", "Consolas");
                storage.WriteInt32("Editor", "TabSize", 4);
                storage.WriteBoolean("Editor", "ShowSpaces", true);
                storage.WriteStrings("Editor", "Recent", new string[] { "a.cs", "b.cs" });
                storage.WriteEnum("Aliases", "Unknown", AliasReplaceOption.aroKeep);
            }
            using (DecoupledStorage storage = Storage("Core"))
            {
                Assert.Equal(Path.Combine(SettingsFolder, "Example", "Core.xml"), storage.FileName);
                Assert.Equal("Consolas", storage.ReadString("Editor", "Font"));
                // The defaults given here differ from the written values, so a pass shows that the
                // values were read from the file.
                Assert.Equal(4, storage.ReadInt32("Editor", "TabSize", 8));
                Assert.True(storage.ReadBoolean("Editor", "ShowSpaces", false));
                Assert.Equal(new string[] { "a.cs", "b.cs" }, storage.ReadStrings("Editor", "Recent"));
                Assert.Equal(AliasReplaceOption.aroKeep, storage.ReadEnum("Aliases", "Unknown", AliasReplaceOption.aroDiscard));
            }
        }

        [Fact]
        public void AMissingOrUnreadableTypedValueGivesTheDefault()
        {
            using (DecoupledStorage storage = Storage("Core"))
            {
                // A string that is neither an enum value nor a colour makes both typed reads fall
                // back to their defaults.
                storage.WriteString("Main", "Bad", "nonsense");
                Assert.Equal(AliasReplaceOption.aroKeep, storage.ReadEnum("Main", "Bad", AliasReplaceOption.aroKeep));
                Assert.Equal(AliasReplaceOption.aroKeep, storage.ReadEnum("Main", "Missing", AliasReplaceOption.aroKeep));
                Assert.Equal(Color.Blue, storage.ReadColor("Main", "Bad", Color.Blue));
                Assert.Equal("d", storage.ReadString("Main", "Missing", "d"));
            }
        }

        [Fact]
        public void ColorsAndEncodedTextsComeBackAsWritten()
        {
            using (DecoupledStorage storage = Storage("Core"))
            {
                storage.WriteColor("Main", "Back", Color.FromArgb(128, 1, 2, 3));
                // Color equality in .NET also compares whether a colour is a named known colour,
                // so Color.Red must come back as the named colour and not only as its ARGB value.
                storage.WriteColor("Main", "Fore", Color.Red);
                // The true flag has to be passed on the read as well, and the texts hold spaces,
                // +, % and & to exercise it.
                storage.WriteString("Main", "Text", "a+b %c&d", true);
                storage.WriteStrings("Main", "List", new string[] { "x y", "p+q" }, true);
            }
            using (DecoupledStorage storage = Storage("Core"))
            {
                Assert.Equal(Color.FromArgb(128, 1, 2, 3), storage.ReadColor("Main", "Back"));
                Assert.Equal(Color.Red, storage.ReadColor("Main", "Fore"));
                Assert.Equal("a+b %c&d", storage.ReadString("Main", "Text", true));
                Assert.Equal(new string[] { "x y", "p+q" }, storage.ReadStrings("Main", "List", true));
            }
        }

        [Fact]
        public void ALanguageAndAFolderKeepTheirOwnValues()
        {
            using (DecoupledStorage storage = Storage("Core"))
            {
                storage.LanguageID = "CSharp";
                storage.WriteString("Main", "Name", "cs");
                // Setting LanguageID back to an empty string leaves the language scope before the
                // folder value is written.
                storage.LanguageID = "";
                storage.FolderName = "Dark";
                storage.WriteString("Main", "Name", "dark");
            }
            Assert.True(File.Exists(Path.Combine(SettingsFolder, "Example", "Core_Dark.xml")));
            using (DecoupledStorage storage = Storage("Core"))
            {
                // With neither scope set the value is missing, so neither scoped write reached the
                // page's own values.
                Assert.Equal("none", storage.ReadString("Main", "Name", "none"));
                storage.LanguageID = "CSharp";
                Assert.Equal("cs", storage.ReadString("Main", "Name", "none"));
                storage.LanguageID = "";
                storage.FolderName = "Dark";
                Assert.Equal("dark", storage.ReadString("Main", "Name", "none"));
            }
        }

        [Fact]
        public void DeletingAFolderKeepsASiblingWhoseNameStartsWithIt()
        {
            using (DecoupledStorage storage = Storage("Core"))
            {
                storage.WriteString("Main", "Name", "root");
                // Each folder keeps its own value beside the root one.
                storage.FolderName = "Dark";
                storage.WriteString("Main", "Name", "dark");
                storage.FolderName = "DarkBlue";
                storage.WriteString("Main", "Name", "blue");
            }
            using (DecoupledStorage storage = Storage("Core"))
            {
                // In this test DeleteFolder runs after LoadSubFolders, on a storage that has
                // written nothing.
                storage.LoadSubFolders();
                storage.DeleteFolder("Dark");
            }
            Assert.False(File.Exists(Path.Combine(SettingsFolder, "Example", "Core_Dark.xml")));
            using (DecoupledStorage storage = Storage("Core"))
            {
                storage.FolderName = "DarkBlue";
                // DarkBlue begins with Dark yet keeps its value, so deletion matches the whole
                // folder name.
                Assert.Equal("blue", storage.ReadString("Main", "Name", "none"));
            }
        }

        [Fact]
        public void AliasesSavedOverALargerSaveAreLoadedBackAloneWithTheirExtras()
        {
            AliasCollection aliases = new AliasCollection();
            aliases.Add("A", "x", "first");
            aliases.Add("B", "y", "second");
            using (DecoupledStorage storage = Storage("Aliases"))
                aliases.Save(storage);
            // The second save holds only B, now with extras, and it is written over the first
            // save's A and B.
            aliases.Remove("A");
            aliases["B"].Extras = new string[] { "e1", "e+2" };
            using (DecoupledStorage storage = Storage("Aliases"))
                aliases.Save(storage);

            AliasCollection loaded = new AliasCollection();
            using (DecoupledStorage storage = Storage("Aliases"))
                loaded.Load(storage);
            // Only B loads, so the second save left no trace of A, and "e+2" checks that an extra
            // containing + comes back intact.
            Assert.Equal(new string[] { "B" }, loaded.GetAllKeys());
            Assert.Equal("y", loaded["B"].Value);
            Assert.Equal("second", loaded["B"].Description);
            Assert.Equal(new string[] { "e1", "e+2" }, loaded["B"].Extras);
        }

        [Fact]
        public void AnAliasInTheOlderLayoutLoadsItsCommentAndExtras()
        {
            using (DecoupledStorage storage = Storage("Aliases"))
            {
                // Header's Count of 1 matches the single Alias0 section, and ExtraCount of 2
                // matches the values Extra0 and Extra1.
                storage.WriteInt32("Header", "Count", 1);
                storage.WriteString("Alias0", "Name", "A");
                storage.WriteString("Alias0", "Value", "x");
                storage.WriteString("Alias0", "Comment", "old");
                storage.WriteInt32("Alias0", "ExtraCount", 2);
                storage.WriteString("Alias0", "Extra0", "e0");
                storage.WriteString("Alias0", "Extra1", "e1");
            }
            AliasCollection loaded = new AliasCollection();
            using (DecoupledStorage storage = Storage("Aliases"))
                loaded.Load(storage);
            // The older layout's Comment is read into Description.
            Assert.Equal("old", loaded["A"].Description);
            Assert.Equal(new string[] { "e0", "e1" }, loaded["A"].Extras);
        }
    }
}
