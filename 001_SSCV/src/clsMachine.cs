using System.IO;
using System.Xml.Serialization;

namespace SSCView
{
    /// <summary>
    /// One machine: a file in the Data folder (XML) holding its name.
    /// </summary>
    public class clsMachine
    {
        public string Name;

        public static clsMachine Load(string file)
        {
            using (FileStream fs = File.OpenRead(file))
                return (clsMachine)new XmlSerializer(typeof(clsMachine)).Deserialize(fs);
        }
    }
}
