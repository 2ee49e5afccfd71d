// Stand-in for the vendor's service library (ISIServdotNet.INI2XML): converts an INI file into the XML
// settings file its callers read as a DataSet: <Configuration><Section Name=".."><Setting Name=".."
// Value=".." Comment=".."/></Section></Configuration> (tables Section and Setting, linked by Section_Id).
using System;
using System.IO;
using System.Xml;

namespace ISIServdotNet
{
    public static class INI2XML
    {
        /// <summary>Writes xmlFile from iniFile; True when it was converted without error.</summary>
        public static bool Convert(string iniFile, string xmlFile)
        {
            try
            {
                var doc = new XmlDocument();
                doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", null));
                var root = doc.AppendChild(doc.CreateElement("Configuration"));
                XmlElement section = null;
                string comment = "";
                foreach (var raw in File.ReadAllLines(iniFile))
                {
                    var line = raw.Trim();
                    if (line.Length == 0) continue;
                    if (line[0] == ';' || line[0] == '#')
                    {
                        comment = (comment.Length > 0 ? comment + " " : "") + line.Substring(1).Trim();
                    }
                    else if (line[0] == '[' && line.EndsWith("]"))
                    {
                        section = doc.CreateElement("Section");
                        section.SetAttribute("Name", line.Substring(1, line.Length - 2).Trim());
                        root.AppendChild(section);
                        comment = "";
                    }
                    else if (section != null)
                    {
                        int eq = line.IndexOf('=');
                        var setting = doc.CreateElement("Setting");
                        setting.SetAttribute("Name", (eq < 0 ? line : line.Substring(0, eq)).Trim());
                        setting.SetAttribute("Value", eq < 0 ? "" : line.Substring(eq + 1).Trim());
                        setting.SetAttribute("Comment", comment);
                        section.AppendChild(setting);
                        comment = "";
                    }
                }
                doc.Save(xmlFile);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
