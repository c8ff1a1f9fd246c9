namespace SSCView
{
    /// <summary>
    /// Shared processor; Init hands it the machine it works for.
    /// </summary>
    public class clsProcessor
    {
        private static clsProcessor mInstance;

        public clsMachine Machine;

        public static clsProcessor Instance()
        {
            if (mInstance == null)
                mInstance = new clsProcessor();
            return mInstance;
        }

        public void Init(clsMachine machine)
        {
            Machine = machine;
        }
    }
}
