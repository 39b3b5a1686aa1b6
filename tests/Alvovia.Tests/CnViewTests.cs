using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace Alvovia.Tests
{
    // Inside the namespace, so that these names win over the namespaces Alvovia.CnDraw/CnView.
    using CnDraw = Alvovia.CnDraw.CnDraw;
    using CnForm = Alvovia.CnDraw.CnForm;
    using CnFileOutJob = Alvovia.CnDraw.CnFileOutJob;
    using CnTextField = Alvovia.CnDraw.Object.CnTextField;
    using ConFileType = Alvovia.CnDraw.Constants.ConFileType;
    using CnView = Alvovia.CnView.CnView;
    using ConError = Alvovia.CnView.ConError;
    using ConScaleMode = Alvovia.CnView.ConScaleMode;
    using SearchDialog = Alvovia.CxCommon.Control.SearchDialog;

    public class CnViewTests
    {
        /// <summary>The folder the program ships its report forms in (src/BRITETIX/data).</summary>
        private static string FormFolder()
        {
            DirectoryInfo dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(dir.FullName, "src", "BRITETIX")))
                dir = dir.Parent;
            return Path.Combine(dir.FullName, "src", "BRITETIX", "data");
        }

        /// <summary>
        /// Sheets of Form1, one per name, go into one binary document in a new folder, as the
        /// report does before the result screen shows it.
        /// </summary>
        private static string WriteDocument(params string[] names)
        {
            string dir = Path.Combine(Path.GetTempPath(), "cnview-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            CnDraw draw = new CnDraw();
            draw.FormPath = FormFolder();
            draw.DocumentPath = dir;
            draw.WorkPath = dir;
            CnFileOutJob job = new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi");
            job.Start(draw);
            CnForm form = CnForm.Open(draw, "Form1.cfx");
            foreach (string name in names)
            {
                ((CnTextField)form.CnFields["BAS1-Name"]).Text = name;
                form.PrintOut();
            }
            job.End();
            form.Close();
            draw.Dispose();
            return dir;
        }

        /// <summary>A viewer filling the window, shown.</summary>
        internal static CnView ShowViewer(Form host)
        {
            host.Size = new Size(800, 600);
            CnView view = new CnView();
            view.Dock = DockStyle.Fill;
            host.Controls.Add(view);
            host.Show();
            Application.DoEvents();
            return view;
        }

        [Fact]
        public void ViewerPagesAndFindsInADocumentWrittenThroughCnDraw()
        {
            string dir = WriteDocument("Alpha", "Beta");
            using (Form host = new Form())
            {
                CnView view = ShowViewer(host);

                Assert.Equal(ConError.NoError, view.OpenDocument(Path.Combine(dir, "CnDoc.rsi")));
                Assert.Equal(1, view.Page);
                Assert.Equal(ConError.NoError, view.NextPage());
                Assert.Equal(2, view.Page);

                // With no word yet, FindNext opens the search dialog: the user types the word and
                // closes it; the next FindNext then goes to the hit on page 1.
                Timer user = new Timer();
                user.Interval = 200;
                user.Tick += delegate
                {
                    foreach (Form f in Application.OpenForms)
                    {
                        if (f is SearchDialog)
                        {
                            user.Stop();
                            f.Controls.Find("findString", true)[0].Text = "Alpha";
                            f.Close();
                            return;
                        }
                    }
                };
                user.Start();
                Assert.Equal(ConError.NoError, view.FindNext());
                Assert.Equal(ConError.NoError, view.FindNext());
                Assert.Equal(1, view.Page);
                view.CloseDocument();
            }
            Directory.Delete(dir, true);
        }

        /// <summary>Fit width after fit whole shows the page at the width's scale, not the whole's.</summary>
        [Fact]
        public void ViewerFitsTheWidthAfterTheWholePage()
        {
            string dir = WriteDocument("Alpha");
            using (Form host = new Form())
            {
                CnView view = ShowViewer(host);
                Assert.Equal(ConError.NoError, view.OpenDocument(Path.Combine(dir, "CnDoc.rsi")));
                view.ViewScaleMode = ConScaleMode.FitToWidth;
                int width = view.ViewScale;
                view.ViewScaleMode = ConScaleMode.FitToWhole;
                Assert.NotEqual(width, view.ViewScale);
                view.ViewScaleMode = ConScaleMode.FitToWidth;
                Assert.Equal(width, view.ViewScale);
                view.CloseDocument();
            }
            Directory.Delete(dir, true);
        }
    }
}
