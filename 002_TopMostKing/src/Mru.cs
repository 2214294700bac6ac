using System.IO;
using System.Xml.Linq;

namespace TopMostKing
{
    /// <summary>
    /// The settings file in mruDir: the registration values FormRegister keeps and the value of
    /// each option, in one element named after the option's control.
    /// </summary>
    public class Mru
    {
        private readonly string path;

        internal XElement mruXElem;

        public Mru(string path)
        {
            this.path = path;
            if (!File.Exists(path))
            {
                new XElement("Mru",
                    new XElement("SerialNumber", ""),
                    new XElement("Miscellaneous", ""),
                    new XElement("RegTime", ""),
                    new XElement("PurchPeriod", "0"),
                    new XElement("TmkId", "")).Save(path);
            }
            mruXElem = XElement.Load(path);
        }

        public void UpdateMruXmlFileSerialNum(string serialNum) { Update("SerialNumber", serialNum); }

        public void UpdateMruXmlFileTmkId(string tmkId) { Update("TmkId", tmkId); }

        public void UpdateMruXmlFileRegTime(string regTime) { Update("RegTime", regTime); }

        public void UpdateMruXmlFileMisc(string misc) { Update("Miscellaneous", misc); }

        public void UpdateMruXmlFilePurchPeriod(string purchPeriod) { Update("PurchPeriod", purchPeriod); }

        /// <summary>Keeps an option's value; Save writes it.</summary>
        public void SetOption(string name, object value)
        {
            mruXElem.SetElementValue(name, value);
        }

        public void Save()
        {
            mruXElem.Save(path);
        }

        private void Update(string name, string value)
        {
            mruXElem.SetElementValue(name, value);
            Save();
        }
    }
}
