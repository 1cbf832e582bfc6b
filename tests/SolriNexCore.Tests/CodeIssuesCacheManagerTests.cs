/*
 * Writes an issues cache for two files in a temporary root with CodeIssuesCacheManager, edits one
 * file, reads the cache back and checks that only the untouched file's issues return. Each test
 * gets its own folder, created by the constructor and deleted with its contents by Dispose,
 * because xUnit builds a new instance for every test.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The issues cache of a solution: a file changed since the cache was written loses its
    /// issues, and the files after it are read back.
    /// </summary>
    public class CodeIssuesCacheManagerTests : IDisposable
    {
        private readonly string _Root;

        public CodeIssuesCacheManagerTests()
        {
            _Root = Path.Combine(Path.GetTempPath(), "solrinex-issues-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_Root);
        }

        public void Dispose()
        {
            Directory.Delete(_Root, true);
        }

        /// <summary>
        /// A provider's issue that keeps its message alone when saved.
        /// </summary>
        [Serializable]
        private class MessageIssue : CodeIssue
        {
            public MessageIssue(string message)
                : base(null, SourceRange.Empty, CodeIssueType.Warning, message) { }
            /// <summary>
            /// The serialization constructor rebuilds the issue from the single "Message" value
            /// that GetObjectData stores.
            /// </summary>
            protected MessageIssue(SerializationInfo info, StreamingContext context)
                : this(info.GetString("Message")) { }
            public override void GetObjectData(SerializationInfo info, StreamingContext context)
            {
                info.AddValue("Message", Message);
            }
        }

        [Fact]
        public void AFileChangedSinceTheCacheWasWrittenIsDroppedAndTheNextFileIsRead()
        {
            string changed = Path.Combine(_Root, "A.cs");
            string kept = Path.Combine(_Root, "B.cs");
            File.WriteAllText(changed, "class A { }");
            File.WriteAllText(kept, "class B { }");
            Dictionary<string, List<CodeIssue>> cache = new Dictionary<string, List<CodeIssue>>();
            // The file to be edited goes in first, to cover the case where entries after a dropped
            // one must still be read.
            cache.Add(changed, new List<CodeIssue> { new MessageIssue("a1"), new MessageIssue("a2") });
            cache.Add(kept, new List<CodeIssue> { new MessageIssue("b1") });
            string storagePath = Path.Combine(_Root, ".cache");
            CodeIssuesCacheManager manager = new CodeIssuesCacheManager();
            manager.SerializeCache(cache, _Root, storagePath);

            // Appending to the file after the cache is written changes it, which makes its cached
            // issues stale.
            File.AppendAllText(changed, "// edited");
            Dictionary<string, List<CodeIssue>> read = manager.DeserializeCache(_Root, storagePath);

            Assert.Equal(new string[] { kept }, new List<string>(read.Keys).ToArray());
            Assert.Equal("b1", read[kept][0].Message);
        }
    }
}
