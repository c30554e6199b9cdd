/*
 * Builds an RSS 2.0 document in memory and fetches an XML feed by POST, optionally turning its
 * selected nodes into a DataTable. Writing needs this order: Initialize, BeginDocument, any
 * BeginSection/AddNode/EndSection calls, EndDocument, GetXML, then Close. Before Initialize and
 * after Close, the writer and stream are null. For reading, LoadData calls Load, which posts the
 * pairs as form data, parses the reply and selects nodes by path. LoadData then copies each node
 * into a row of Data, up to MaxResults. Failures are caught: Load returns null and GetXML returns
 * an empty string.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Text;
using System.Net;
using System.Xml;
using System.Data;
using System.Xml.XPath;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace ZalvaRo.Net
{
    public class XMLHandler
    {
        #region Private Class Members
        private string m_sURL;
        /// <summary>
        /// Zero or a negative value means no limit. With 5, only the first five selected nodes
        /// become rows.
        /// </summary>
        private int m_nMaxResults;
        /// <summary>
        /// Created by Initialize, so each call starts a fresh, empty document.
        /// </summary>
        private MemoryStream m_mStream;
        private XmlTextWriter m_xWriter;
        /// <summary>
        /// Replaced by a new table on every LoadData call and null before the first.
        /// </summary>
        private DataTable m_dtData;
        private bool m_bIsConnected;
        #endregion

        #region Public Class Properties
        public string URL { get { return m_sURL; } set { m_sURL = value; } }
        public int MaxResults { get { return m_nMaxResults; } set { m_nMaxResults = value; } }
        public DataTable Data { get { return m_dtData; } }
        public bool IsConnected { get { return m_bIsConnected; } }
        #endregion

        public XMLHandler()
        {
            m_nMaxResults = 0;
            m_bIsConnected = false;
        }

        #region Public Class Methods

        public void Initialize()
        {
            m_mStream = new MemoryStream();
            m_xWriter = new XmlTextWriter(m_mStream, Encoding.UTF8);
            m_xWriter.Formatting = Formatting.Indented;
            m_xWriter.Indentation = 4;
            m_xWriter.Namespaces = false;
        }

        public void Close()
        {
            m_xWriter.Close();
            m_mStream.Close();
            m_mStream = null;
            m_xWriter = null;
        }

        /// <summary>
        /// Leaves rss and channel open so that sections and nodes land inside channel. EndDocument
        /// closes them again.
        /// </summary>
        public void BeginDocument()
        {
            m_xWriter.WriteStartDocument();
            m_xWriter.WriteStartElement("rss");
            m_xWriter.WriteAttributeString("version", "2.0");
            m_xWriter.WriteStartElement("channel");
        }

        /// <summary>
        /// Closes the two innermost open elements, so every BeginSection must already be matched by
        /// EndSection or a section would be closed in channel's place.
        /// </summary>
        public void EndDocument()
        {
            m_xWriter.WriteEndElement(); // close the channel
            m_xWriter.WriteEndElement(); // close the rss
            m_xWriter.WriteEndDocument();
        }

        public void BeginSection(string sName)
        {
            m_xWriter.WriteStartElement(sName);
        }

        public void EndSection()
        {
            m_xWriter.WriteEndElement();
        }

        /// <summary>
        /// The writer escapes the value, so ("title", "A &amp; B") is written as &lt;title&gt;A
        /// &amp;amp; B&lt;/title&gt;.
        /// </summary>
        public void AddNode(string sName, string sValue)
        {
            m_xWriter.WriteElementString(sName, sValue);
        }

        /// <summary>
        /// Flush moves buffered text into the stream before it is rewound and read whole. Reading
        /// leaves the position at the end, so later writes continue after that text.
        /// </summary>
        public string GetXML()
        {
            string sResult = "";
            try
            {
                m_xWriter.Flush();
                StreamReader oRead = new StreamReader(m_mStream);
                m_mStream.Seek(0L, SeekOrigin.Begin);
                sResult = oRead.ReadToEnd();
            }
            catch (Exception ex)
            {
            }
            return sResult;
        }
        
        /// <summary>
        /// sNodes is a path from the document root: "rss/channel/item" selects each item inside
        /// channel. A bad URL, timeout, HTTP error or malformed XML all return null.
        /// </summary>
        public XmlNodeList Load(NameValueCollection nv = null, string sNodes = "rss/channel/item")
        {
            XmlNodeList oResult = null;
            WebResponse oResponse = null;
            m_bIsConnected = false;

            try
            {
                string sKey;
                string sPostData = "";
                Stream sStream;
                WebRequest oRequest;
                XmlDocument xmlDoc;
                byte[] bForm;

                oRequest = WebRequest.Create(m_sURL);
                ((HttpWebRequest)oRequest).UserAgent = "BelbeVan";
                // Sends the current process user's credentials if the server asks for
                // authentication.
                oRequest.Credentials = CredentialCache.DefaultCredentials;
                oRequest.Method = "POST";
                oRequest.Timeout = 15000;

                // Pairs are joined as in HTMLHandler, as "a=1&b=2", but are sent in the request
                // body.
                if (!Information.IsNothing(nv) && nv.Count > 0)
                {
                    // build the post
                    foreach (object oItem in nv.Keys)
                    {
                        sKey = Conversions.ToString(oItem);
                        sPostData += sKey + "=" + nv[sKey] + "&";
                    }
                    sPostData = sPostData.Trim('&');

                    // convert to form data
                    bForm = Encoding.UTF8.GetBytes(sPostData);

                    // set the content type
                    oRequest.ContentType = "application/x-www-form-urlencoded";
                    // The length is the UTF-8 byte count, not the character count, so a non-ASCII
                    // character counts as more than one. It must be set before the request stream
                    // is opened.
                    oRequest.ContentLength = bForm.Length;

                    // add the form data
                    sStream = oRequest.GetRequestStream();
                    sStream.Write(bForm, 0, bForm.Length);
                    // Closing the request stream completes the body before the response is
                    // requested.
                    sStream.Close();
                }
                else
                {
                    // An empty post still gives its length, which Mono's client leaves out.
                    oRequest.ContentLength = 0;
                }

                oResponse = oRequest.GetResponse();
                sStream = oResponse.GetResponseStream();
                m_bIsConnected = true;

                xmlDoc = new XmlDocument();
                // With no resolver, external DTDs and entities are not fetched while parsing.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(sStream);
                // Returns an empty list, not null, when nothing matches.
                oResult = xmlDoc.SelectNodes(sNodes);
            }
            catch (Exception ex)
            {
            }
            finally
            {
                // Closing the response hands the connection back, also when the feed fails to
                // parse; unclosed ones block later requests.
                if (oResponse != null)
                    oResponse.Close();
            }

            return oResult;
        }

        /// <summary>
        /// Returns true when the feed loaded, even with zero items. When Load returns null, the
        /// Count access throws and the method returns false with an empty table.
        /// </summary>
        public bool LoadData(NameValueCollection nv = null, string sNodes = "rss/channel/item")
        {
            bool bResult = false;

            // reset the local datatable
            m_dtData = new DataTable();

            try
            {
                XmlNodeList oNodes = Load(nv, sNodes);

                if (oNodes.Count > 0)
                {
                    XmlNode oItem = oNodes[0];
                    // Columns come from the first item's children, a repeated name once; an element
                    // that only a later item holds adds its column there.
                    foreach (XmlNode oChild in oItem.ChildNodes)
                    {
                        if (!m_dtData.Columns.Contains(oChild.Name))
                            m_dtData.Columns.Add(oChild.Name);
                    }
                    int nResults = 0;
                    foreach (XmlNode oNode in oNodes)
                    {
                        DataRow oRow = m_dtData.NewRow();
                        foreach (XmlNode oChild in oNode.ChildNodes)
                        {
                            if (!m_dtData.Columns.Contains(oChild.Name))
                                m_dtData.Columns.Add(oChild.Name);
                            // InnerText keeps only text, dropping child markup. When a name
                            // repeats within one node, such as two category elements, the row
                            // keeps the last one.
                            oRow[oChild.Name] = oChild.InnerText;
                        }
                        m_dtData.Rows.Add(oRow);
                        nResults += 1;
                        // The check runs after each row is added, so with MaxResults 2 and five
                        // items exactly two rows are kept.
                        if (m_nMaxResults > 0 && nResults >= m_nMaxResults)
                        {
                            break;
                        }
                    }
                }
                bResult = true;
            }
            catch (Exception ex)
            {
            }
            return bResult;
        }


        #endregion

    }
}
