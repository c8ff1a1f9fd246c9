/*
 * Starts the application by making sure a Data folder exists beside the executable, loading
 * machine settings from it, initializing the processor with the selected machine, showing the
 * visualizer form modally, and then saving user settings. Any exception in these steps is shown in
 * a message box.
 */
using System;
using Microsoft.VisualBasic;
using SSCV.My;
using System.IO;
using System.Windows.Forms;
using SSCView;

namespace SSCV
{
    internal static class ModGlobal
    {
        public static string AppPath;
        private static clsSettings mSetup = clsSettings.Instance();
        private static clsProcessor mProcessor = clsProcessor.Instance();

        public static void Main()
        {
            try
            {
                Application.EnableVisualStyles();
                AppPath = AppDomain.CurrentDomain.BaseDirectory;

                if (!MyProject.Computer.FileSystem.DirectoryExists(AppPath + "\\Data"))
                    MyProject.Computer.FileSystem.CreateDirectory(AppPath + "\\Data");

                using (frmVisualizer frm = new frmVisualizer())
                {
                    // Machines must load before Init, which takes mSetup.Machine; the form already
                    // exists but is shown only afterwards.
                    mSetup.LoadAllMachines(AppPath + "\\Data");
                    mProcessor.Init(mSetup.Machine);
                    frm.ShowDialog();
                }
                // Reached only after the form closes without an exception, so a failure above
                // skips saving.
                MySettingsProperty.Settings.Save();
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.Message, MsgBoxStyle.Exclamation, null);
            }
        }
    }
}
