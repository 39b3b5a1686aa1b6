using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.PdfFile.Lib;
using Alvovia.CxCommon.PdfFile.Lib.Font;
using Alvovia.CxCommon.PdfFile.Lib.Ttf;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    public class PdfTests : IDisposable
    {
        private const string IPA_GOTHIC = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf";
        private readonly string dir = Path.Combine(Path.GetTempPath(), "pdftest" + Path.GetRandomFileName());

        public PdfTests()
        {
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            if (Environment.GetEnvironmentVariable("PDFTEST_KEEP") == null) Directory.Delete(dir, true);
        }

        /// <summary>Runs a poppler/qpdf tool and returns its exit code and output.</summary>
        private static string Run(string tool, string arguments, out int exitCode)
        {
            var info = new ProcessStartInfo(tool, arguments)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            using (Process process = Process.Start(info))
            {
                string output = process.StandardOutput.ReadToEnd() + process.StandardError.ReadToEnd();
                process.WaitForExit();
                exitCode = process.ExitCode;
                return output;
            }
        }

        [Theory]
        [InlineData(-1)]
        [InlineData((int)EmPdfCrypto.Bit40)]
        [InlineData((int)EmPdfCrypto.Bit128)]
        [InlineData((int)EmPdfCrypto.Aes128bit)]
        public void PdfLayerWritesJapaneseTextAndShapesAndEncryptsWithTheOpenPassword(int cryptoType)
        {
            string file = Path.Combine(dir, "layer.pdf");
            var control = new PdfControl();
            control.Unit = EmUnit.None;
            if (cryptoType >= 0)
            {
                control.SecurityPassword = "owner";
                control.OpenPassword = "user";
                control.CryptoType = cryptoType;
                control.Crypto = true;
            }
            Assert.Equal(EmPdfError.NoError, control.Open(file, dir));
            if (cryptoType >= 0)
            {
                Assert.Equal(EmPdfError.NoError, control.CryptoInit());
            }
            CPage page = control.NewPage();
            page.SetPaperSize(11905512, 16837795);      // A4 in 1/1000 twip
            PdfStream stream = page.NewStream();
            stream.BeginDraw(false);
            stream.SetFont("ＭＳ ゴシック", 0, 1200, true);
            stream.DrawText(1440000, 1440000, "日本語の帳票ABC");
            stream.SetLineStyle(EmLineStyle.Solid);
            stream.SetLineWidth(20000);
            stream.DrawLine(1440000, 2000000, 8000000, 2000000);
            stream.SetFillPattern(PdfStream.ConvertFillPattern(EmFillPattern.Cross));
            stream.DrawBox(1440000, 2400000, 4000000, 1000000);
            stream.EndDraw();
            control.OutputPage();
            control.Close();

            int exit;
            string password = cryptoType >= 0 ? "-upw user " : "";
            Assert.Contains("日本語の帳票ABC", Run("pdftotext", password + file + " -", out exit));
            Assert.Equal(0, exit);
            Run("qpdf", "--check " + (cryptoType >= 0 ? "--password=user " : "") + file, out exit);
            Assert.Equal(0, exit);
            if (cryptoType >= 0)
            {
                Assert.Contains("Incorrect password", Run("pdfinfo", file, out exit));
                Assert.Matches(@"Encrypted:\s+yes", Run("pdfinfo", "-upw user " + file, out exit));
                Assert.Matches(@"Encrypted:\s+yes", Run("pdfinfo", "-opw owner " + file, out exit));
            }
        }
    }
}
