/*
 * Layer5 holds the highest number among the Layer names, so the next is Layer6; LayerX has no
 * number and Other9 has another prefix.
 */
using System.Collections.Generic;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    public class UniqueNameTests
    {
        [Fact]
        public void NewLayerNameFollowsTheHighestNumberInUse()
        {
            var names = new List<string> { "Layer1", "Layer5", "LayerX", "Other9" };
            Assert.Equal("Layer6", UniqueName.CreateLayerName(names));
        }
    }
}
