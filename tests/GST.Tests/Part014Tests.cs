/*
 * Opens the import dialogs on the test thread, fills and clicks their controls, and answers their
 * message boxes through Answering, whose timer finds each box and clicks the button with the next
 * queued caption. Each test instance has its own folder, so settings one test writes are not seen
 * by another. The save tests then put something unwritable where the settings go and check the
 * failure is not reported as success.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using IxbeVik;
using Xunit;

namespace GST.Tests
{
    /// <summary>
    /// 014_IxbeVik: the three Tally import dialogs, shown on the test's thread under the test run's Xvfb display and
    /// worked through their own controls; their message boxes are answered with their own buttons.
    /// </summary>
    public class Part014Tests
    {
        /// <summary>
        /// A new GUID per test instance; the folder is made only when a dialog or Tally writes into
        /// it.
        /// </summary>
        readonly string folder = Path.Combine(Repo.Temp, "gsttest-" + Guid.NewGuid().ToString("N"));

        /// <summary>Runs what shows message boxes, answering each with the next caption; returns their texts.</summary>
        static List<string> Answering(Action action, params string[] answers)
        {
            var texts = new List<string>();
            var next = new Queue<string>(answers);
            var answered = new HashSet<Form>();
            // The timer ticks on this thread; a modal message box runs its own message loop, which
            // still dispatches ticks, so a box is answered while action is blocked inside it.
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (sender, e) =>
                {
                    // Boxes are found by type name among open forms; ToList copies the collection
                    // before clicks close forms and change it.
                    foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
                    {
                        // A box already answered may still be open on the next tick, and one with
                        // no controls is not built yet; both are left.
                        if (answered.Contains(box) || box.Controls.Count == 0) continue;
                        answered.Add(box);
                        // The text comes from the box's private msgbox_text field.
                        texts.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                        // Dequeue throws if more boxes appear than answers were given, and First
                        // throws if no button has the caption; answers left over stay unused.
                        string answer = next.Dequeue();
                        box.Controls.OfType<Button>().First(b => b.Text == answer).PerformClick();
                    }
                };
                timer.Start();
                action();
            }
            return texts;
        }

        /// <summary>
        /// Searches child controls at any depth; [0] throws when no control has the name.
        /// </summary>
        static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true)[0];

        /// <summary>A Tally folder, with tally.exe in it or not.</summary>
        string Tally(bool withTallyExe)
        {
            string tally = Path.Combine(folder, "Tally");
            Directory.CreateDirectory(tally);
            // The file is empty; only whether it is there differs between the two cases.
            if (withTallyExe) File.WriteAllText(Path.Combine(tally, "tally.exe"), "");
            return tally;
        }

        frm_TallyConfiguration ShowConfiguration(string tallyPath)
        {
            var form = new frm_TallyConfiguration();
            form.SendOption(Path.Combine(folder, "Setting"), "TallyConfiguration.xml", "9100", "127.0.0.1");
            form.Show();
            Find<TextBox>(form, "txt_Path").Text = tallyPath;
            return form;
        }

        string ConfigurationFile => Path.Combine(folder, "Setting", "TallyConfiguration.xml");

        [Fact]
        public void TheTallyConfigurationIsSavedAndReadBack()
        {
            string tally = Tally(true);
            using (var form = ShowConfiguration(tally))
            {
                Assert.Equal("9100", Find<TextBox>(form, "txt_PortFirst").Text);
                var messages = Answering(() => Find<Button>(form, "btn_Ok").PerformClick(), "OK");

                Assert.Equal(new[] { "Tally configuration saved successfully." }, messages);
                Assert.Equal(DialogResult.OK, form.DialogResult);
            }
            var saved = new XmlDocument();
            saved.Load(ConfigurationFile);
            Assert.Equal("TallyConfiguration", saved.DocumentElement.Name);
            Assert.Equal("127.0.0.1", saved.DocumentElement["TallyServerName"].InnerText);
            Assert.Equal("9100", saved.DocumentElement["TallyPort1"].InnerText);
            Assert.Equal(tally, saved.DocumentElement["TallyPath"].InnerText);
            // The port is also written into the Tally folder as 9100, a backslash and a line
            // break.
            Assert.Equal("9100\\" + Environment.NewLine, File.ReadAllText(Path.Combine(tally, "TB_Port.txt")));

            // A settings folder that can't be made is not reported as saved.
            Directory.Delete(Path.Combine(folder, "Setting"), true);
            // A file named Setting takes the place of the settings folder, so saving fails.
            File.WriteAllText(Path.Combine(folder, "Setting"), "");
            using (var form = ShowConfiguration(tally))
            {
                var messages = Answering(() => Find<Button>(form, "btn_Ok").PerformClick(), "OK");
                Assert.DoesNotContain("Tally configuration saved successfully.", messages);
                Assert.NotEqual(DialogResult.OK, form.DialogResult);
            }
        }

        [Fact]
        public void AWrongOrEmptyPortIsRefused()
        {
            using (var form = ShowConfiguration(Tally(true)))
            {
                var port = Find<TextBox>(form, "txt_PortFirst");
                // OnKeyPress is protected; calling it through reflection raises KeyPress with
                // these args, and Handled tells whether the key was refused.
                MethodInfo keyPress = typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance);
                Func<char, bool> refused = c =>
                {
                    var typed = new KeyPressEventArgs(c);
                    keyPress.Invoke(port, new object[] { typed });
                    return typed.Handled;
                };
                Assert.True(refused('a'));
                Assert.False(refused('9'));

                port.Text = "";
                // An empty port is refused with MSG_PORT_EMPTY before anything is written, and the
                // form stays open.
                var messages = Answering(() => Find<Button>(form, "btn_Ok").PerformClick(), "OK");

                Assert.Equal(new[] { ClsCommon.MSG_PORT_EMPTY }, messages);
                Assert.True(form.Visible);
            }
            Assert.False(File.Exists(ConfigurationFile));
        }

        [Theory]
        [InlineData("No", false)]
        [InlineData("Yes", true)]
        public void APathWithoutTallyExeIsSavedOnlyWhenTheUserSaysSo(string answer, bool saved)
        {
            using (var form = ShowConfiguration(Tally(false)))
            {
                // The first box asks about the missing tally.exe; on Yes the success box takes OK,
                // and on No that answer stays unused.
                var messages = Answering(() => Find<Button>(form, "btn_Ok").PerformClick(), answer, "OK");

                Assert.Equal(ClsCommon.MSG_TALLY_NOT_EXIST, messages[0]);
                Assert.Equal(saved, File.Exists(ConfigurationFile));
                // A saved configuration closes the form; a refused one leaves it open.
                Assert.Equal(!saved, form.Visible);
            }
        }

        [Fact]
        public void ACompanyIsPickedFromTheList()
        {
            var companies = new DataTable();
            companies.Columns.Add("CompanyName");
            foreach (string name in new[] { "Sharma Traders", "Gupta & Sons", "Patel Exports" }) companies.Rows.Add(name);
            using (var form = new frm_TallyCompanyList())
            {
                form.SendOPtion(companies);
                form.Show();
                // Index 1 is the second of the three names.
                Find<ComboBox>(form, "cboTallyCompanyList").SelectedIndex = 1;
                // btnTally confirms the choice: CompanyName takes the selected text and the form
                // hides.
                Find<Button>(form, "btnTally").PerformClick();

                Assert.Equal("Gupta & Sons", form.CompanyName);
                Assert.False(form.Visible);
            }
        }

        [Fact]
        public void CancellingTheCompanyListAsksFirst()
        {
            var companies = new DataTable();
            companies.Columns.Add("CompanyName");
            companies.Rows.Add("Sharma Traders");
            using (var form = new frm_TallyCompanyList())
            {
                form.SendOPtion(companies);
                form.Show();
                // btnExcel cancels after asking; No keeps the form open with nothing changed.
                Answering(() => Find<Button>(form, "btnExcel").PerformClick(), "No");
                Assert.True(form.Visible);

                // Yes marks the selection cancelled and leaves CompanyName empty.
                Answering(() => Find<Button>(form, "btnExcel").PerformClick(), "Yes");
                Assert.True(form.IsSelectionCancel);
                Assert.Equal("", form.CompanyName);
            }
        }

        frm_DataImportConfig ShowImportConfig()
        {
            var form = new frm_DataImportConfig();
            // Import settings are written under Files in the folder.
            form.SendOption(folder, "DataImportConfig.xml");
            form.Show();
            return form;
        }

        [Fact]
        public void TheImportPackageIsSavedAndReadBack()
        {
            using (var form = ShowImportConfig())
            {
                // Setting Text picks the Excel entry, which the file stores as package value 2.
                Find<ComboBox>(form, "wcAccountingPackage").Text = "Excel";
                Answering(() => Find<Button>(form, "btnDbConnetion").PerformClick(), "OK");
                Assert.Equal(DialogResult.OK, form.DialogResult);
            }
            Assert.Contains("<add key=\"ACCT_PACKG\" value=\"2\" />", File.ReadAllText(Path.Combine(folder, "Files", "DataImportConfig.xml")));

            using (var form = ShowImportConfig())
            {
                // Reopening reads the file back and selects Excel again.
                Assert.Equal("Excel", Find<ComboBox>(form, "wcAccountingPackage").Text);
            }

            // A file that can't be written is not reported as saved.
            File.Delete(Path.Combine(folder, "Files", "DataImportConfig.xml"));
            // A directory with the file's name makes the write fail.
            Directory.CreateDirectory(Path.Combine(folder, "Files", "DataImportConfig.xml"));
            using (var form = ShowImportConfig())
            {
                Find<ComboBox>(form, "wcAccountingPackage").Text = "Excel";
                var messages = Answering(() => Find<Button>(form, "btnDbConnetion").PerformClick(), "OK");
                Assert.DoesNotContain("Connection details are saved successfully.", messages);
                Assert.NotEqual(DialogResult.OK, form.DialogResult);
            }
        }

        [Fact]
        public void NoPackageChosenIsRefused()
        {
            using (var form = ShowImportConfig())
            {
                // -1 clears the choice, leaving no package selected.
                Find<ComboBox>(form, "wcAccountingPackage").SelectedIndex = -1;
                var messages = Answering(() => Find<Button>(form, "btnDbConnetion").PerformClick(), "OK");

                Assert.Equal(new[] { "Please select the accounting package." }, messages);
                Assert.False(File.Exists(Path.Combine(folder, "Files", "DataImportConfig.xml")));
            }
        }
    }
}
