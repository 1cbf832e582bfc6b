/*
 * Checks that KeyboardServices names a lone Control key press "Ctrl" through both GetName
 * overloads, the second of which adds three flags.
 */
using System.Windows.Forms;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    public class KeyboardServicesTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test gets a fresh ServiceManager
        /// before any KeyboardServices call.
        /// </summary>
        public KeyboardServicesTests()
        {
            // The host's loader sets up the services the class reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void AModifierKeyPressedAloneIsNamed()
        {
            KeyboardServices keyboard = new KeyboardServices();
            Assert.Equal("Ctrl", keyboard.GetName(0x001D0001, (int)Keys.ControlKey));
            Assert.Equal("Ctrl", keyboard.GetName(0x001D0001, (int)Keys.ControlKey, true, false, false));
        }
    }
}
