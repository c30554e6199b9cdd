/*
 * Fetches a web page's text over HTTP GET and returns it as a string, with optional name/value
 * pairs added to the URL's query string. The retrying GetHTML overload calls the single-try
 * overload until the text is non-empty or the tries run out. Each single try clears IsConnected,
 * sets it once the server responds, then reads the body in chunks decoded as UTF-8. URL must be
 * set before either overload is called. Any failure yields an empty string.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Text;
using System.Net;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace ZalvaRo.Net
{
    public class HTMLHandler
    {
        #region Private Class Members
        /// <summary>
        /// Base address of each request. Query pairs are appended to a local copy, so this value is
        /// never changed by GetHTML.
        /// </summary>
        private string m_sURL;
        /// <summary>
        /// Reflects only the latest try: reset at its start and set as soon as a response arrives.
        /// </summary>
        private bool m_bIsConnected;
        #endregion

        public HTMLHandler()
        {
            m_bIsConnected = false;
        }

        #region Public Class Properties
        public string URL { get { return m_sURL; } set { m_sURL = value; } }
        public bool IsConnected { get { return m_bIsConnected; } }
        #endregion
        
        #region Public Class Methods
        /// <summary>
        /// Percent-encodes reserved characters, for example "a b&amp;c" becomes "a%20b%26c".
        /// </summary>
        public static string UrlEncode(string sData)
        {
            return Uri.EscapeDataString(sData);
        }

        public static string UrlDecode(string sData)
        {
            return Uri.UnescapeDataString(sData);
        }

        /// <summary>
        /// With nRetries 3 and the server always failing, the single try runs three times. With 0
        /// or a negative count it still runs once, because the condition is tested after the body.
        /// Counts above 10 run ten times.
        /// </summary>
        public string GetHTML(int nRetries, NameValueCollection nv = null)
        {
            string sData = String.Empty;

            int nLoop = 0;
            if (nRetries > 10)
                nRetries = 10;

            do
            {
                sData = GetHTML(nv);
                nLoop += 1;
            } while (String.IsNullOrEmpty(sData) && nLoop < nRetries);

            return sData;
        }

        /// <summary>
        /// Text is only assigned after the whole body has been read, so an exception at any step
        /// returns an empty string.
        /// </summary>
        public string GetHTML(NameValueCollection nv = null)
        {
            string oData = "";
            HttpWebResponse oResponse = null;

            m_bIsConnected = false;

            try
            {
                string sKey;
                string sPostData = "";
                string sRequestURL = m_sURL;
                string sTemp;
                StringBuilder oResult = new StringBuilder();
                byte[] byteBuffer = new byte[4087];
                Stream sStream = null;
                int nCount = 0;
                WebRequest oRequest;
                Decoder oDecoder = Encoding.UTF8.GetDecoder();
                // The char buffer is sized for the worst case of one full byte chunk, so each
                // GetChars call fits.
                char[] charBuffer = new char[Encoding.UTF8.GetMaxCharCount(byteBuffer.Length)];

                // build the post
                if (!Information.IsNothing(nv) && nv.Count > 0)
                {
                    foreach (object oItem in nv.Keys)
                    {
                        sKey = Conversions.ToString(oItem);
                        // Pairs {a:1, b:2} build "a=1&b=2&", and the trim drops the trailing
                        // separator to give "a=1&b=2".
                        sPostData += sKey + "=" + nv[sKey] + "&";
                    }
                    sPostData = sPostData.Trim('&');
                }

                if (!String.IsNullOrEmpty(sPostData))
                {
                    // "page" becomes "page?a=1", while "page?q=0" becomes "page?q=0&a=1", keeping
                    // the existing query.
                    if (sRequestURL.IndexOf("?") == -1)
                        sRequestURL += "?";
                    else
                        sRequestURL += "&";
                    
                    sRequestURL += sPostData;
                }

                oRequest = WebRequest.Create(sRequestURL);
                oRequest.Method = "GET";
                // Timeout is in milliseconds: fifteen seconds.
                oRequest.Timeout = 15000;

                // A non-HTTP response fails the cast, and an HTTP error status throws. Both end in
                // the catch.
                oResponse = (HttpWebResponse)oRequest.GetResponse();
                sStream = oResponse.GetResponseStream();
                // Set before the body is read, so it stays true even if reading later fails.
                m_bIsConnected = true;

                // read the response
                sTemp = "";
                do
                {
                    // Read returns 0 only at the end of the stream, which ends the loop.
                    nCount = sStream.Read(byteBuffer, 0, byteBuffer.Length);
                    if (nCount != 0)
                    {
                        // The page is read as UTF-8; the decoder keeps a character that is split
                        // between two chunks whole.
                        sTemp = new String(charBuffer, 0, oDecoder.GetChars(byteBuffer, 0, nCount, charBuffer, 0));
                        oResult.Append(sTemp);
                    }
                } while (nCount > 0);

                oData = oResult.ToString();
            }
            catch (Exception ex)
            {
            }
            finally
            {
                // Closing the response hands the connection back, also when the read fails;
                // unclosed ones block later requests.
                if (oResponse != null)
                    oResponse.Close();
            }

            return oData;
        }
 
        #endregion
    }
}
