/*
 * Covers the main window's options dialog, version dialog and exit. The options test edits
 * OptionForm's title and URL arrays, checks the saved setting, then builds a second MainForm on
 * the same connection and DataSet to see the site menu as a new start builds it. An empty title
 * makes that slot "未使用" and disabled. The version test needs no session.
 */
extern alias FriendApp;
using System;
using System.Windows.Forms;
using Xunit;
using FriendApp::Friend;
using FriendApp::Friend.Properties;

namespace FriendTests
{
    public class MainFormTests
    {
        [Fact]
        public void OptionsChangeTheSiteMenuAtTheNextStartAndAnUntitledSiteIsUnused()
        {
            using (var s = new Session())
            {
                // OnDialog acts on the options dialog once its modal loop shows it, and clicking
                // OK from inside lets the menu handler return.
                Ui.OnDialog<OptionForm>(() => Ui.Click(s.Main, "optionSToolStripMenuItem_Click"), f =>
                {
                    Ui.Get<TextBox[]>(f, "m_textTitle")[0].Text = "";
                    Ui.Get<TextBox[]>(f, "m_textTitle")[1].Text = "競馬新聞";
                    Ui.Get<TextBox[]>(f, "m_textURL")[1].Text = "http://localhost/";
                    Ui.Click(f, "buttonOK_Click");
                });
                Assert.Equal("競馬新聞", Settings.Default.Site1_Title);

                // The open Main keeps its old menu, so a fresh MainForm reads the settings as at
                // the next start.
                var next = new MainForm(s.Cn, s.Cn, s.DS);
                Ui.Answer(() => next.Show());
                var site0 = Ui.Get<ToolStripMenuItem>(next, "toolStripMenuItem_00");
                var site1 = Ui.Get<ToolStripMenuItem>(next, "toolStripMenuItem_01");
                Assert.Equal("未使用", site0.Text);
                Assert.False(site0.Enabled);
                Assert.Equal("競馬新聞", site1.Text);
                Assert.True(site1.Enabled);
                Ui.Answer(() => next.Close());
            }
        }

        [Fact]
        public void VersionDialogShowsTheVersionAndDoubleClickTogglesThePicture()
        {
            var form = new VersionForm();
            form.Show();
            var picture = Ui.Get<PictureBox>(form, "pictureBox1");
            Assert.Contains("Version 2.1.1.T", Ui.Get<TextBox>(form, "_textBox").Text);
            Assert.NotNull(picture.Image);
            // The picture starts hidden, and each double-click flips it.
            Assert.False(picture.Visible);
            Ui.Call(form, "VersionForm_DoubleClick", form, EventArgs.Empty);
            Assert.True(picture.Visible);
            Ui.Call(form, "VersionForm_DoubleClick", form, EventArgs.Empty);
            Assert.False(picture.Visible);
            form.Close();
        }

        [Fact]
        public void ExitClosesTheMainWindowAndTheLogin()
        {
            // Not in a using block, because the exit handler itself closes Main and disposes
            // Login.
            var s = new Session();
            Ui.Answer(() => Ui.Click(s.Main, "appCloseToolStripMenuItem_Click"));
            Assert.False(s.Main.Visible);
            Assert.True(s.Login.IsDisposed);
        }
    }
}
