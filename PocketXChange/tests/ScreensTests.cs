/*
 * Opens each help screen from the main menu. It checks the logo size, that clicking the link
 * reveals the viewer at the linked address, and that the close button disposes the screen.
 */
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace PocketXChange.Tests
{
    public class ScreensTests
    {
        [Theory]
        [InlineData("menuItem4", typeof(Support))]
        [InlineData("menuItem5", typeof(About))]
        public void HelpScreenShowsLogoLinkViewerAndCloses(string menuItem, System.Type screen)
        {
            Ui.StoreRates("GBP", "4", "EUR", "3.5");
            MainForm main = new MainForm();
            Ui.Get<MenuItem>(main, menuItem).PerformClick();
            Form form = Application.OpenForms.Cast<Form>().Single(f => f.GetType() == screen);
            Assert.Equal(new System.Drawing.Size(216, 56), Ui.Get<PictureBox>(form, "pbLogo").Image.Size);
            Control viewer = Ui.Get<Control>(form, "htmlViewer1");
            Assert.False(viewer.Visible);
            // The stub LinkLabel raises LinkClicked from OnClick, which is protected, so OnClick
            // is invoked by reflection.
            Ui.Call(Ui.Get<Control>(form, "linkLabel1"), "OnClick", System.EventArgs.Empty);
            Assert.True(viewer.Visible);
            Assert.Equal("http://www.lantetra.co.uk", viewer.Text);
            Ui.Click(form, "btnAboutClose");
            Assert.True(form.IsDisposed);
        }
    }
}
