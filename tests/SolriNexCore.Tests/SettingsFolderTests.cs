using System;
using System.IO;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// Tests that write settings files: the user's settings folder is a new temporary one for each
    /// test (Mono takes the application data folder from XDG_CONFIG_HOME).
    /// </summary>
    public abstract class SettingsFolderTests : IDisposable
    {
        private readonly string _Home;
        private readonly string _OldConfigHome;

        protected SettingsFolderTests()
        {
            _Home = Path.Combine(Path.GetTempPath(), "solrinex-settings-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_Home);
            _OldConfigHome = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _Home);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _OldConfigHome);
            Directory.Delete(_Home, true);
        }

        protected string SettingsFolder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZenmeRix", "Settings"); }
        }
    }
}
