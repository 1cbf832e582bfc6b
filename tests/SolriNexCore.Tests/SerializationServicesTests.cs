using System;
using System.Collections;
using System.IO;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// Settings saved as a binary file with an XML copy beside it, and loaded back.
    /// </summary>
    public class SerializationServicesTests : IDisposable
    {
        private readonly string _Folder;

        public SerializationServicesTests()
        {
            // The host's loader sets up the services reached through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
            _Folder = Path.Combine(Path.GetTempPath(), "solrinex-serialization-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_Folder);
        }

        public void Dispose()
        {
            Directory.Delete(_Folder, true);
        }

        [Fact]
        public void ACorruptBinaryFileIsLoadedFromItsXmlCopy()
        {
            string fileName = Path.Combine(_Folder, "Hints.bin");
            Hashtable saved = new Hashtable();
            saved["Shown"] = 3;
            SolriNex.Serialization.SmartSave(saved, fileName);
            File.WriteAllBytes(fileName, new byte[] { 1, 2, 3 });

            Hashtable loaded = SolriNex.Serialization.SmartLoad(fileName) as Hashtable;

            Assert.NotNull(loaded);
            Assert.Equal(3, loaded["Shown"]);
        }
    }
}
