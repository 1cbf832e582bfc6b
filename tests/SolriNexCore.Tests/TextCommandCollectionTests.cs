using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The text commands of the expansion engine, kept in order and by name: a command removed
    /// is gone by name too, so its name can be registered again.
    /// </summary>
    public class TextCommandCollectionTests
    {
        private static TextCommand Command(string name)
        {
            TextCommand command = new TextCommand();
            command.CommandName = name;
            return command;
        }

        [Fact]
        public void ACommandRemovedByItselfOrByNameIsGoneByNameAndItsNameCanBeAddedAgain()
        {
            TextCommandCollection commands = new TextCommandCollection();
            TextCommand first = Command("Paste");
            commands.Add(first);
            commands.Remove(first);
            Assert.Null(commands["Paste"]);
            Assert.False(commands.Contains("Paste"));

            TextCommand second = Command("Paste");
            commands.Add(second);
            Assert.Same(second, commands["Paste"]);
            commands.Remove("Paste");
            Assert.Null(commands["Paste"]);
            Assert.Empty(commands);

            commands.Insert(0, first);
            Assert.Same(first, commands["Paste"]);
        }
    }
}
