using Microsoft.VisualBasic.Devices;

namespace SSCV.My
{
    /// <summary>
    /// The project's My namespace: the computer object (its FileSystem) used at startup.
    /// </summary>
    internal static class MyProject
    {
        private static readonly Computer mComputer = new Computer();

        internal static Computer Computer
        {
            get { return mComputer; }
        }
    }
}
