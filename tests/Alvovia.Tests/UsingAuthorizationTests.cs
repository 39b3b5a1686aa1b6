/*
 * Checks that the two product assemblies and the library itself pass the authorization check, but
 * the test assembly does not. It also checks that a BinaryFileWriter created from the test
 * assembly produces no file.
 */
using System.IO;
using System.Reflection;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    public class UsingAuthorizationTests
    {
        [Fact]
        public void OnlyTheProductLibrariesMayUseTheWriters()
        {
            Assert.True(UsingAuthorization.CheckUsingAuthorization(Assembly.Load("Alvovia.CnDraw")));
            Assert.True(UsingAuthorization.CheckUsingAuthorization(Assembly.Load("Alvovia.CnView")));
            Assert.True(UsingAuthorization.CheckUsingAuthorization(typeof(UsingAuthorization).Assembly));
            Assert.False(UsingAuthorization.CheckUsingAuthorization(typeof(UsingAuthorizationTests).Assembly));
        }

        [Fact]
        public void WriterMadeByAForeignAssemblyWritesNothing()
        {
            // A random name in the temp folder keeps a leftover file from making the assertion
            // pass.
            string file = Path.Combine(Path.GetTempPath(), "gate" + Path.GetRandomFileName() + ".rsi");
            var writer = new BinaryFileWriter();
            // StartJob is called from the test assembly, which the check rejects, so no output
            // file may appear.
            writer.StartJob(file, "gate", "");
            Assert.False(File.Exists(file));
        }
    }
}
