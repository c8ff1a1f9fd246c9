using System;
using System.Collections.Generic;
using System.IO;

namespace SSCView
{
    /// <summary>
    /// Shared settings: the machines read from the Data folder and the current machine.
    /// </summary>
    public class clsSettings
    {
        private static clsSettings mInstance;
        private List<clsMachine> mMachines = new List<clsMachine>();

        /// <summary>The current machine: the first one loaded, or null when the folder holds none.</summary>
        public clsMachine Machine;

        public static clsSettings Instance()
        {
            if (mInstance == null)
                mInstance = new clsSettings();
            return mInstance;
        }

        public void LoadAllMachines(string folder)
        {
            string[] files = Directory.GetFiles(folder, "*.xml");
            Array.Sort(files, StringComparer.OrdinalIgnoreCase);
            mMachines.Clear();
            Machine = null;
            foreach (string file in files)
                mMachines.Add(clsMachine.Load(file));
            if (mMachines.Count > 0)
                Machine = mMachines[0];
        }
    }
}
