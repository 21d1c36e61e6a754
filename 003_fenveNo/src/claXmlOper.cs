/*
 * Keeps one XML file loaded in memory and reads, changes or adds element text located by XPath.
 * Edits change only the in-memory document; UpdateXmlFile writes it back to the path given at
 * construction, either when called directly or when an edit passes lSave.
 */
using System;
using System.Xml;

namespace fenveNo
{
    /// <summary>
    /// 读写一个 xml 文件的节点，以 XPath 定位。
    /// </summary>
    public class claXmlOper
    {
        private string zc_XmlFile;
        private XmlDocument zo_XmlDoc = new XmlDocument();

        public claXmlOper(string cXmlFile)
        {
            zc_XmlFile = cXmlFile;
            // Load throws if the file is missing or not well-formed, so construction fails.
            zo_XmlDoc.Load(cXmlFile);
        }

        /// <summary>
        /// 节点的文本；没有该节点时返回 null。
        /// </summary>
        public string GetNodeVal(string cXPath)
        {
            XmlNode oNode = zo_XmlDoc.SelectSingleNode(cXPath);
            return oNode == null ? null : oNode.InnerText;
        }

        public void ChangeNodeVal(string cXPath, string cVal, bool lSave)
        {
            XmlNode oNode = zo_XmlDoc.SelectSingleNode(cXPath);
            if (oNode != null)
            {
                oNode.InnerText = cVal;
            }
            // Runs even when no node matched, rewriting the file unchanged; the message
            // UpdateXmlFile returns is dropped.
            if (lSave)
            {
                UpdateXmlFile();
            }
        }

        /// <summary>
        /// 在路径其余部分所指的节点下，添加以路径最后一段为名的元素。
        /// </summary>
        public void AddNewNode(string cXPath, string cVal, bool lSave)
        {
            // Example: "/cfg/item" appends <item> under "/cfg"; when the parent path matches
            // nothing, oParent is null and AppendChild throws.
            XmlNode oParent = zo_XmlDoc.SelectSingleNode(namStrings.GetLastFgfLeft(cXPath, "/"));
            XmlElement oNode = zo_XmlDoc.CreateElement(namStrings.GetLastFgfRight(cXPath, "/"));
            oNode.InnerText = cVal;
            oParent.AppendChild(oNode);
            if (lSave)
            {
                UpdateXmlFile();
            }
        }

        /// <summary>
        /// 写回文件：成功返回 ""，否则返回错误信息。
        /// </summary>
        public string UpdateXmlFile()
        {
            try
            {
                zo_XmlDoc.Save(zc_XmlFile);
                return "";
            }
            catch (System.Exception ex)
            {
                return ex.Message;
            }
        }
    }
}
