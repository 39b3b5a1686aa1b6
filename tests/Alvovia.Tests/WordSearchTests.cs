using System.Collections;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.WordSearch;
using Xunit;

namespace Alvovia.Tests
{
    public class WordSearchTests
    {
        // A text object of a report page reports each hit of the word as a SearchData, and none
        // for a word that is not there.
        [Theory]
        [InlineData("選定", 1, 4)]
        [InlineData("ギア", 0, 0)]
        public void PageTextIsFoundAndAbsentTextIsNot(string word, int hits, int position)
        {
            CxText text = new CxText();
            text.Text = "モーター選定結果";
            SearchParameter parameter = new SearchParameter();
            parameter.serchWord = word;

            ArrayList found = text.Search(parameter);

            Assert.Equal(hits, found == null ? 0 : found.Count);
            if (hits > 0)
            {
                SearchData data = (SearchData)found[0];
                Assert.Same(text, data.Object);
                Assert.Equal(position, data.StartPos);
                Assert.Equal(word.Length, data.Lenght);
            }
        }
    }
}
