/*
 * Keeps application settings in an XML file whose root element holds Section elements, each with
 * Key elements carrying Name and Value attributes. A constructor picks the file path and loads the
 * whole document once into m_xmlDocument. All reads query that in-memory copy. Every save or
 * delete writes the full document back to the file at once. Typed getters go through _GetSetting,
 * which returns the NOTFOUND marker so a default can be used, and typed setters go through
 * _SaveSetting, which creates any missing section or key before saving.
 */
using Microsoft.VisualBasic;
using System;

namespace FileCon
{
    public class clsAppSettings
    {
        /// <summary>
        /// Full path built by the constructor from the directory and file name; every save and
        /// delete writes to this path.
        /// </summary>
        private string m_XMLFileName;
        /// <summary>
        /// Loaded only once, during construction, so later reads and writes use this copy and never
        /// reread the file.
        /// </summary>
        private System.Xml.XmlDocument m_xmlDocument;
        /// <summary>
        /// Marker that _GetSetting returns for an absent section or key; a stored value with
        /// exactly this text is treated as missing too.
        /// </summary>
        private const string NOTFOUND = "<<nothing>>";
        /// <summary>
        /// Uses a fixed file name inside the directory chosen by _ApplicationDirectory.
        /// </summary>
        public clsAppSettings()
        {
            this.m_XMLFileName = this._ApplicationDirectory() + "RALNEVAN File Control.XML";
            this._OpenXMLFile();
        }
        /// <summary>
        /// AppName becomes the file stem: "MyApp" gives the directory followed by "MyApp.XML".
        /// </summary>
        public clsAppSettings(string AppName)
        {
            this.m_XMLFileName = this._ApplicationDirectory() + AppName + ".XML";
            this._OpenXMLFile();
        }

        public string XMLFileName
        {
            get
            {
                return this.m_XMLFileName;
            }
        }


        /// <summary>
        /// An empty KeyName removes the whole section; otherwise only the first matching Key is
        /// removed. If the section or key is absent, nothing changes and nothing is saved.
        /// </summary>
        public void DeleteKey(string SectionName, string KeyName)
        {
            System.Xml.XmlNode XMLKey;
            // The "//" path matches a Section at any depth, and only the first one with that Name
            // is used.
            System.Xml.XmlNode xmlSection = this.m_xmlDocument.SelectSingleNode("//Section[@Name='" + SectionName + "']");
            if (xmlSection == null)
            {
                return;
            }
            if (KeyName.Length == 0)
            {
                System.Xml.XmlNode xmlRoot = this.m_xmlDocument.DocumentElement;
                // Removing from the root expects the section to be a direct child of the root,
                // which is where _SaveSetting places new sections.
                xmlRoot.RemoveChild(xmlSection);
            }
            else
            {
                XMLKey = xmlSection.SelectSingleNode("descendant::Key[@Name='" + KeyName + "']");
                if (XMLKey == null)
                {
                    return;
                }
                xmlSection.RemoveChild(XMLKey);
            }
            this.m_xmlDocument.Save(this.XMLFileName);
            XMLKey = null;
            xmlSection = null;
        }


        /// <summary>
        /// Returns the Name attribute of each Section in document order.
        /// </summary>
        public string[] GetSectionNames()
        {
            int i = 0;
            string[] strResult = null;
            System.Xml.XmlNodeList xmlSections = this.m_xmlDocument.SelectNodes("//Section");
            if (xmlSections != null)
            {
                // Three sections give a three-element array, and zero sections give an empty
                // array, not null.
                strResult = new string[xmlSections.Count];
                foreach (System.Xml.XmlNode XMLSection in xmlSections)
                {
                    strResult[i] = XMLSection.Attributes["Name"].Value;
                    i = i + 1;
                }
            }
            xmlSections = null;
            return strResult;
        }

        /// <summary>
        /// Returns one row per key, with the name in column 0 and the value in column 1. Keys A=1
        /// and B=2 give {{"A","1"},{"B","2"}}. An unknown section gives null, and a section with no
        /// keys gives a 0-by-2 array.
        /// </summary>
        public string[,] GetAllSettings(string SectionName)
        {
            int i = 0;
            string[,] strResult = null;
            System.Xml.XmlNodeList xmlKeys;
            System.Xml.XmlNode xmlSection = this.m_xmlDocument.SelectSingleNode("//Section[@Name='" + SectionName + "']");

            if (xmlSection != null)
            {
                xmlKeys = xmlSection.SelectNodes("descendant::Key");
                if (xmlKeys != null)
                {
                    strResult = new string[xmlKeys.Count, 2];
                    foreach (System.Xml.XmlNode XMLKey in xmlKeys)
                    {
                        strResult[i, 0] = XMLKey.Attributes["Name"].Value;
                        strResult[i, 1] = XMLKey.Attributes["Value"].Value;
                        i += 1;
                    }
                }
            }
            xmlKeys = null;
            xmlSection = null;

            return strResult;
        }
        /// <summary>
        /// A missing setting yields DefaultValue, but text that cannot be converted yields 0
        /// instead: "12" gives 12, while "abc" gives 0.
        /// </summary>
        public int GetSettingInt(string SectionName, string KeyName, int DefaultValue)
        {
            int varResult;
            string strOldSetting = this._GetSetting(SectionName, KeyName);
            if (strOldSetting == NOTFOUND)
            {
                varResult = DefaultValue;
            }
            else
            {
                try
                {
                    varResult = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(strOldSetting);
                }
                catch (Exception e)
                {
                    varResult = 0;
                }

            }
            return varResult;
        }
        /// <summary>
        /// A stored empty string is returned as is; only a missing section or key yields
        /// DefaultValue.
        /// </summary>
        public string GetSettingStr(string SectionName, string KeyName, string DefaultValue)
        {
            string strOldSetting = this._GetSetting(SectionName, KeyName);
            if (strOldSetting == NOTFOUND)
            {
                strOldSetting = DefaultValue;
            }
            return strOldSetting;
        }
        public void SaveSettingStr(string SectionName, string KeyName, string Setting)
        {
            this._SaveSetting(SectionName, KeyName, Setting);
        }
        public void SaveSettingInt(string SectionName, string KeyName, int Setting)
        {
            // The value is stored as decimal text so that GetSettingInt can convert it back.
            string strSetting = Setting.ToString();
            this._SaveSetting(SectionName, KeyName, strSetting);
        }
        /// <summary>
        /// Uses the fixed install folder when it exists; otherwise it uses the current working
        /// directory, which depends on how the process was started. Both results end in a
        /// backslash, so the constructors can append the file name directly.
        /// </summary>
        private string _ApplicationDirectory()
        {
            string varResult;
            if (System.IO.Directory.Exists("C:\\PROGRAM FILES\\RALNEVAN\\"))
            {
                varResult = "C:\\PROGRAM FILES\\RALNEVAN\\";
            }
            else
            {
                varResult = System.IO.Directory.GetCurrentDirectory() + "\\";
            }

            return varResult;
        }
        private void _OpenXMLFile()
        {
            System.Xml.XmlTextReader XmlReader = null;
            try
            {
                XmlReader = new System.Xml.XmlTextReader(this.XMLFileName);
                // With no resolver, the load does not fetch any external resources that the file
                // refers to.
                XmlReader.XmlResolver = null;

                this.m_xmlDocument = new System.Xml.XmlDocument();

                this.m_xmlDocument.Load(XmlReader);
                XmlReader.Close();
                XmlReader = null;
            }
            catch (Exception e)
            {
                // If the file is missing or unreadable, the document starts with an empty root, so
                // every lookup finds nothing and the first save creates the file.
                this.m_xmlDocument.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\r\n<ApplicationSettings>\r\n</ApplicationSettings>");
            }
            finally
            {
                // A reader left open by a failed load would hold the file.
                if (XmlReader != null) XmlReader.Close();
            }
        }
        /// <summary>
        /// Returns the Value of the first matching key in the first matching section, or NOTFOUND
        /// if either is absent.
        /// </summary>
        private string _GetSetting(string SectionName, string KeyName)
        {
            string varResult;
            System.Xml.XmlNode XMLKey;
            System.Xml.XmlNode XMLSection = this.m_xmlDocument.SelectSingleNode("//Section[@Name='" + SectionName + "']");
            if (XMLSection == null)
            {
                varResult = NOTFOUND;
            }
            else
            {
                // The descendant axis matches Key elements at any depth under the section, not
                // only its direct children.
                XMLKey = XMLSection.SelectSingleNode("descendant::Key[@Name='" + KeyName + "']");
                if (XMLKey == null)
                {
                    varResult = NOTFOUND;
                }
                else
                {
                    varResult = XMLKey.Attributes["Value"].Value;
                }
            }
            XMLKey = null;
            XMLSection = null;
            return varResult;
        }
        /// <summary>
        /// Adds the section and the key if they are missing; otherwise it overwrites the existing
        /// Value. Either way it then saves the whole document.
        /// </summary>
        private void _SaveSetting(string SectionName, string KeyName, string Setting)
        {
            System.Xml.XmlAttribute XMLAttribute;
            System.Xml.XmlNode XMLKey, XMLSection;
            // Puts the empty root back if the document has no root element, so the new section has
            // somewhere to go.
            if (this.m_xmlDocument.DocumentElement == null)
            {
                try
                {
                    this.m_xmlDocument.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\r\n<ApplicationSettings>\r\n</ApplicationSettings>");
                }
                catch (Exception e)
                {
                }
            }
            XMLSection = this.m_xmlDocument.SelectSingleNode("//Section[@Name='" + SectionName + "']");
            if (XMLSection == null)
            {
                try
                {
                    // New sections are appended directly under the root, which is the layout
                    // DeleteKey relies on when it removes a section.
                    XMLSection = m_xmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "Section", "");
                    XMLAttribute = this.m_xmlDocument.CreateAttribute("Name");
                    XMLAttribute.Value = SectionName;
                    XMLSection.Attributes.SetNamedItem(XMLAttribute);
                    System.Xml.XmlNode xmlRoot = this.m_xmlDocument.DocumentElement;
                    xmlRoot.AppendChild(XMLSection);
                    xmlRoot = null;
                }
                catch (Exception e)
                {
                }
            }
            XMLKey = XMLSection.SelectSingleNode("descendant::Key[@Name='" + KeyName + "']");
            if (XMLKey == null)
            {
                try
                {
                    XMLKey = this.m_xmlDocument.CreateNode(System.Xml.XmlNodeType.Element, "Key", "");
                    XMLAttribute = this.m_xmlDocument.CreateAttribute("Name");
                    XMLAttribute.Value = KeyName;
                    XMLKey.Attributes.SetNamedItem(XMLAttribute);
                    XMLAttribute = this.m_xmlDocument.CreateAttribute("Value");
                    XMLAttribute.Value = Setting;
                    XMLKey.Attributes.SetNamedItem(XMLAttribute);
                    XMLSection.AppendChild(XMLKey);
                }
                catch (Exception e)
                {
                }
            }
            else
            {
                // For an existing key, only the Value attribute changes, and the node keeps its
                // position.
                XMLKey.Attributes["Value"].Value = Setting;
            }
            try
            {
                this.m_xmlDocument.Save(this.XMLFileName);
            }
            catch (Exception e)
            {
                // Any failure while saving reaches the caller as this single generic message,
                // whatever the actual cause was.
                throw new Exception("Application settings file could not be created");
            }
            XMLKey = null;
            XMLSection = null;
        }
    }
}
