/*
 * Checks that ToolBarManager places docked panels side by side in one top row and closes the gap
 * when a button or a whole panel is hidden. It also checks that SetTabStop then clears tab stops
 * on the hidden panel.
 */
using System.Drawing;
using System.Windows.Forms;
using Alvovia.CxCommon.Control.DockingToolBar;
using Xunit;

namespace Alvovia.Tests
{
    public class ToolBarManagerTests
    {
        /// <summary>
        /// Width is 32 per button, so 3, 5 and 4 buttons give widths of 96, 160 and 128.
        /// </summary>
        private static ToolBarPanel Bar(int buttons)
        {
            ToolBarPanel bar = new ToolBarPanel();
            bar.Size = new Size(32 * buttons, 33);
            for (int i = 0; i < buttons; i++)
                bar.Controls.Add(new Button { Size = new Size(32, 32), Left = 32 * i });
            return bar;
        }

        [Fact]
        public void ToolBarsShareARowAndCloseUpWhenAButtonOrABarIsHidden()
        {
            using (UserControl host = new UserControl())
            {
                ToolBarPanel main = Bar(3), page = Bar(5), scale = Bar(4);
                ToolBarManager manager = new ToolBarManager(host, host);
                manager.AddControl(main);
                manager.AddControl(page, DockStyle.Top, main, DockStyle.Top);
                manager.AddControl(scale, DockStyle.Top, page, DockStyle.Top);
                // Each bar starts where the one before it ends: 96, then 96 + 160 = 256.
                Assert.Equal(new[] { 0, 96, 256 }, new[] { main.Left, page.Left, scale.Left });
                Assert.Equal(0, scale.Top);

                manager.SetControlVisible(page.Controls[0], false);
                // Hiding one of page's five buttons shrinks it to 4 * 32 = 128, which pulls scale
                // to 96 + 128 = 224.
                Assert.Equal(128, page.Width);
                Assert.Equal(224, scale.Left);

                manager.ShowControl(page, false, false);
                manager.SetTabStop();
                // With page hidden, scale follows main directly at 96.
                Assert.Equal(96, scale.Left);
                Assert.False(page.Controls[1].TabStop);
                Assert.True(scale.Controls[0].TabStop);
                manager.Close();
            }
        }
    }
}
