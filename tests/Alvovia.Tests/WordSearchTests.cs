/*
 * Writes a one-field form into a temporary folder and prints it twice through a binary file job to
 * make a two-page document. It then reopens the document with DocumentIO and runs WordSearch over
 * it, checking the hit count, page, position and object of the first hit. A second test calls
 * Search on a single label object directly.
 */
using System;
using System.IO;
using System.Text;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.WordSearch;
using Xunit;

namespace Alvovia.Tests
{
    using CnDraw = Alvovia.CnDraw.CnDraw;
    using WordSearch = Alvovia.CxCommon.WordSearch.WordSearch;

    public class WordSearchTests
    {
        /// <summary>
        /// A one-page form with one empty text field, Field1, on layer A; the test sets its text
        /// before each print.
        /// </summary>
        private const string FORM = @"<?xml version=""1.0"" encoding=""utf-8""?>
<CoRSForm>
<Form Version=""1, 0, 0, 0"" Name=""SearchForm""><Flag>0</Flag></Form>
<Fonts><Font No=""0"" Name=""IPAGothic""></Font></Fonts>
<Pages><Page No=""1""><PaperSize>9</PaperSize><Orientation>1</Orientation><Size Width=""11906"" Height=""16838""/>
<Layers><Layer Name=""A""><Objects>
<TextField><Name>Field1</Name><Start X=""680"" Y=""680""/><Size Width=""2580"" Height=""283""/><TextData></TextData></TextField>
</Objects></Layer></Layers>
</Page></Pages>
</CoRSForm>
";

        // A two-page report document written by the program's file job: the search finds the text
        // of the second page there, and nothing for a text the document does not hold.
        [Theory]
        [InlineData("選定結果", 1, 1, 4)]
        [InlineData("ギア", 0, 0, 0)]
        public void SearchFindsTextOnItsPageAndNotTextThatIsAbsent(string word, int hits, int pageNo, int startPos)
        {
            // A fresh folder per run holds the form, the work files and the output document, and
            // is deleted afterwards.
            string dir = Path.Combine(Path.GetTempPath(), "search-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM, Encoding.UTF8);
                string file;
                using (CnDraw draw = new CnDraw())
                {
                    // All three paths point at the temp folder, so Form1.cfx is found there and
                    // the document is written there.
                    draw.FormPath = dir;
                    draw.DocumentPath = dir;
                    draw.WorkPath = dir;
                    CnForm form = CnForm.Open(draw, "Form1.cfx");
                    CnFileOutJob job = new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi");
                    draw.StartJob(job);
                    // Each PrintOut emits one page with the current text, giving a two-page
                    // document in which モーター is on both pages and ギア is on neither.
                    foreach (string text in new[] { "モーター一覧", "モーター選定結果" })
                    {
                        ((CnText)form.CnObjects["Field1"]).Text = text;
                        form.PrintOut();
                    }
                    draw.EndJob();
                    form.Close();
                    // The document name is read from the job after EndJob rather than assumed from
                    // CnDoc.rsi.
                    file = job.DocumentFileName;
                }

                using (DocumentIO doc = new DocumentIO(dir))
                {
                    doc.Open(file);
                    SearchParameter parameter = new SearchParameter();
                    parameter.serchWord = word;
                    WordSearch search = new WordSearch();

                    // Search returns the hit count and fills SearchDataList.
                    Assert.Equal(hits, search.Search(parameter, doc, 0));
                    if (hits > 0)
                    {
                        SearchData data = search.SearchDataList[0];
                        // PageNo counts from 0, so the second page is 1. StartPos counts
                        // characters, and 選定結果 follows the four characters of モーター, giving 4.
                        Assert.Equal(pageNo, data.PageNo);
                        Assert.Equal(startPos, data.StartPos);
                        Assert.Equal("Field1", data.Object.Name);
                    }
                }
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        // Whole-text search with case distinction off finds a text that differs from the word
        // only in letter case.
        [Fact]
        public void FullMatchWithoutCaseDistinctionFindsTextInOtherCase()
        {
            Alvovia.CxCommon.Fed.Object.CxLabel text = new Alvovia.CxCommon.Fed.Object.CxLabel();
            text.Text = "Motor";
            SearchParameter parameter = new SearchParameter();
            parameter.serchWord = "MOTOR";
            parameter.matchFull = true;

            // Search on the label returns an ArrayList of hits, in which one entry is expected.
            System.Collections.ArrayList hits = text.Search(parameter);

            Assert.NotNull(hits);
            Assert.Single(hits);
        }
    }
}
