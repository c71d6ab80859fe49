/*
 * Reads and writes single settings in small XML files whose root element is named after the
 * application's product name, with one element per heading and one child element per setting.
 * XMLReadSetting and XMLWriteSettings both default to xmlFile, the current machine's file. Each
 * calls MakeNewFile first when the target file is missing, so a first read or write creates the
 * file holding just that setting. The static fields chain at load time: the machine name read from
 * Machine.xml under SettingsFolder selects the file in the Machine subfolder that the other
 * methods use by default.
 */
using System;
using System.IO;
using System.Xml;
using Microsoft.VisualBasic.CompilerServices;
using Application = System.Windows.Forms.Application;
using MessageBox = System.Windows.Forms.MessageBox;

namespace PartNester4
{
    // Application.CommonAppDataPath
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal static class modMyini
    {
        /// <summary>
        /// Both folders start as Application.CommonAppDataPath, the all-users data folder for this
        /// application, and SettingsFolder is the base for Machine.xml and the Machine subfolder.
        /// </summary>
        public static object PostFolder = Application.CommonAppDataPath;

        public static string SettingsFolder = Application.CommonAppDataPath;

        public static string ErrorSub;

        // Search and returns a value based on the desired OptionName
        // need the main Heading incase there are 2 options with the same name but different headings
        public static string XMLReadSetting(string MainHeading, string SettingName, string DefaultS, string myFile = "")
        {
            string functionReturnValue;

            XmlDocument xDoc = new();

            // An empty myFile means the current machine's settings file.
            if (Operators.CompareString(myFile, "", false) == 0)
            {
                myFile = xmlFile;
            }

            XmlNodeList nodes;
            try
            {
                // A missing file is created holding only this setting with DefaultS as its value,
                // so the load and lookup below then return DefaultS.
                if (!File.Exists(myFile))
                {
                    MakeNewFile(MainHeading, SettingName, DefaultS, myFile);
                }

                xDoc.Load(myFile);
            }
            catch (Exception ex)
            {
                // Any failure to create or load the file, such as a missing folder or malformed
                // XML, returns DefaultS instead of throwing.
                ProjectData.SetProjectError(ex);
                functionReturnValue = DefaultS;
                ProjectData.ClearProjectError();
                return functionReturnValue;
            }

            // The // search matches the heading anywhere in the document; for example, heading
            // ToolPath and setting Machine give //ToolPath/Machine, and when several nodes match,
            // the first in document order wins.
            nodes = xDoc.SelectNodes("//" + MainHeading + "/" + SettingName);
            try
            {
                // With no match, reading InnerText of the missing first node throws, and the catch
                // returns DefaultS.
                functionReturnValue = nodes[0].InnerText;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                functionReturnValue = DefaultS;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        // Same as above, but saving instead
        public static void XMLWriteSettings(string MainHeading, string SettingName, string SettingValue, string myFile = "")
        {
            // An empty SettingValue writes nothing and leaves the file unchanged, so this method
            // cannot blank a setting.
            if (Operators.CompareString(SettingValue, "", false) == 0)
            {
            }
            else
            {
                XmlDocument xDoc = new();
                if (Operators.CompareString(myFile, "", false) == 0)
                {
                    myFile = xmlFile;
                }

                // For a missing file, MakeNewFile already stores the value, and the load then
                // finds the node and sets the same text again.
                if (!File.Exists(myFile))
                {
                    MakeNewFile(MainHeading, SettingName, SettingValue, myFile);
                }
                xDoc.Load(myFile);

                // Unlike the read, this lookup is anchored at the root named after
                // Application.ProductName, so only a heading directly under that root counts.
                var node = xDoc.SelectSingleNode("/" + Application.ProductName + "/" + MainHeading + "/" + SettingName);
                if (node is not null)
                {
                    // The node's text is replaced, so a node that exists but is empty is filled
                    // as well.
                    node.InnerText = SettingValue;
                }
                else
                {
                    XmlElement root = xDoc.DocumentElement;
                    XmlElement ProdAppName = xDoc.DocumentElement;
                    var mainOpts = xDoc.SelectSingleNode("/" + Application.ProductName + "/" + MainHeading);
                    XmlNode settingOpts = xDoc.CreateElement(SettingName);
                    // When the heading is absent, it is created, given the new setting and
                    // appended under the root.
                    if (mainOpts is null)
                    {
                        mainOpts = xDoc.CreateElement(MainHeading);
                        settingOpts = xDoc.CreateElement(SettingName);
                        settingOpts.InnerText = SettingValue;
                        mainOpts.AppendChild(settingOpts);

                        root.AppendChild(mainOpts);
                    }
                    else
                    {
                        // When the heading exists, the new setting is added as its last child.
                        settingOpts = xDoc.CreateElement(SettingName);
                        settingOpts.InnerText = SettingValue;
                        mainOpts.AppendChild(settingOpts);
                        root.AppendChild(mainOpts);
                    }

                }

                // The whole document is written back, replacing the file.
                xDoc.Save(myFile);
            }
        }

        // If no settings file exists, create one holding the given default setting
        public static void MakeNewFile(string MainHeading, string SettingName, string SettingValue, string myFile)
        {
            // Builds a fresh file containing an XML declaration, the product-name root, the
            // heading and one setting element holding SettingValue, and any existing file at
            // myFile is overwritten.
            XmlTextWriter textWritter = null;
            textWritter = new(myFile, null)
            {
                Formatting = Formatting.Indented
            };
            textWritter.WriteStartDocument();
            textWritter.WriteStartElement(Application.ProductName);
            textWritter.WriteStartElement(MainHeading);
            textWritter.WriteElementString(SettingName, SettingValue);
            textWritter.WriteEndElement();
            textWritter.WriteEndDocument();
            textWritter.Flush();
            textWritter.Close();
            XmlDocument doc = new()
            {
                PreserveWhitespace = true
            };

            Console.Write(doc.InnerXml);
        }

        /// <summary>
        /// Field initializers run in textual order. defaultMachine is declared before xmlFile, so
        /// the machine name is read from Machine.xml first; with myFile given, this read does not
        /// touch xmlFile. A missing Machine.xml is created with "Default".
        /// </summary>
        private static string defaultMachine = XMLReadSetting("ToolPath", "Machine", "Default", SettingsFolder + @"\Machine.xml");
        /// <summary>
        /// For example, a machine name of Router gives SettingsFolder\Machine\Router.xml.
        /// </summary>
        public static string xmlFile = SettingsFolder + @"\Machine\" + defaultMachine + ".xml";
    }
}
