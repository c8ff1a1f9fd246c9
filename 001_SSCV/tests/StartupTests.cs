/*
 * Runs the program's startup entry point against a Data folder beside the test binaries and checks
 * what it leaves behind: whether the folder exists, the text of each window it shows, the machine
 * held by the shared processor and settings, and how many times settings were saved. Each test
 * deletes the Data folder first, because the folder and the shared singletons carry over from one
 * test to the next.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SSCV;
using SSCV.My;
using SSCView;
using Xunit;

namespace SSCV.Tests
{
    /// <summary>
    /// Runs ModGlobal.Main as a user start does; a timer reads and closes whatever window it opens.
    /// </summary>
    public class StartupTests
    {
        /// <summary>
        /// The Data folder sits under the test binaries' base directory; the first test expects
        /// Main to create it there.
        /// </summary>
        private static readonly string DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data");

        private static void WriteMachine(string file, string text)
        {
            File.WriteAllText(Path.Combine(DataDir, file), text);
        }

        // Runs Main; returns the text of each window seen (the visualizer's machine label, or
        // the message box's type and texts) and counts the settings saves.
        private static List<string> RunMain(out int saves)
        {
            List<string> seen = new List<string>();
            int count = 0;
            // The handler counts SettingsSaving events on the shared settings object. It is
            // detached in finally so that one test's saves never reach another test's count.
            System.Configuration.SettingsSavingEventHandler onSave = (s, e) => count++;
            MySettingsProperty.Settings.SettingsSaving += onSave;
            // A Windows Forms timer ticks only while a message loop runs. Its ticks therefore
            // arrive while Main is showing a window. Every 300 ms it records each open form and
            // closes it.
            Timer timer = new Timer();
            timer.Interval = 300;
            timer.Tick += (s, e) =>
            {
                // ToList takes a copy first, because closing a form removes it from
                // Application.OpenForms while that collection is being enumerated.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    frmVisualizer frm = f as frmVisualizer;
                    // The visualizer is recorded by its label text. Any other form is recorded as
                    // its type name, a colon, and the texts joined by TextOf.
                    seen.Add(frm != null ? frm.lblMachine.Text : f.GetType().Name + ":" + TextOf(f));
                    f.Close();
                }
            };
            timer.Start();
            try
            {
                ModGlobal.Main();
            }
            finally
            {
                timer.Dispose();
                MySettingsProperty.Settings.SettingsSaving -= onSave;
            }
            // saves is set only after Main returns; if Main throws, the exception goes straight to
            // the test.
            saves = count;
            return seen;
        }

        /// <summary>
        /// Joins a control's text with its children's texts, depth first, using '|'. Example: a
        /// form "Error" holding a label "Bad file" and a button "OK" gives "Error|Bad file|OK".
        /// </summary>
        private static string TextOf(Control c)
        {
            string text = c.Text;
            foreach (Control child in c.Controls)
                text += "|" + TextOf(child);
            return text;
        }

        [Fact]
        public void Start_WithoutDataFolder_CreatesItAndOpensWindow()
        {
            if (Directory.Exists(DataDir))
                Directory.Delete(DataDir, true);
            int saves;
            List<string> seen = RunMain(out saves);
            Assert.True(Directory.Exists(DataDir));
            // Exactly one window is expected. An empty folder leaves the machine null, which the
            // label shows as "(none)".
            Assert.Equal(new[] { "Machine: (none)" }, seen);
            Assert.Null(clsProcessor.Instance().Machine);
            Assert.Equal(1, saves);
        }

        [Fact]
        public void Start_WithTwoMachines_FirstByNameReachesProcessorAndWindow()
        {
            if (Directory.Exists(DataDir))
                Directory.Delete(DataDir, true);
            Directory.CreateDirectory(DataDir);
            // b.xml is written before a.xml, so the result depends on file name order, not
            // creation order. The sort puts a.xml, "Router A", first.
            WriteMachine("b.xml", "<clsMachine><Name>Lathe B</Name></clsMachine>");
            WriteMachine("a.xml", "<clsMachine><Name>Router A</Name></clsMachine>");
            int saves;
            List<string> seen = RunMain(out saves);
            Assert.Equal(new[] { "Machine: Router A" }, seen);
            // Same checks identity: the processor holds the very object the settings chose, not a
            // copy.
            Assert.Same(clsSettings.Instance().Machine, clsProcessor.Instance().Machine);
            Assert.Equal("Router A", clsProcessor.Instance().Machine.Name);
            Assert.Equal(1, saves);
        }

        [Fact]
        public void Start_WithUnreadableMachine_ShowsMessageAndSavesNothing()
        {
            if (Directory.Exists(DataDir))
                Directory.Delete(DataDir, true);
            Directory.CreateDirectory(DataDir);
            WriteMachine("a.xml", "<clsMachine><Name>Router A</Name></clsMachine>");
            // This file is not XML, so deserializing it throws. The test then expects a single
            // message window and no settings save.
            WriteMachine("b.xml", "not a machine");
            int saves;
            List<string> seen = RunMain(out saves);
            Assert.Single(seen);
            Assert.Contains("MessageBox", seen[0]);
            Assert.Equal(0, saves);
        }
    }
}
