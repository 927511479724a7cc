/*
 * Reads and writes line-based text resources in Shift_JIS through WebRequest. WebLoad fetches the
 * lines, WebSave and WebAppend send a whole new body with PUT, and WebCreate only requests the
 * address. Errors such as a failed request come back as exceptions from GetResponse.
 */
namespace TalvaTia.Web
{
    using System.Collections;

    using System.Net;
    using System.IO;
    using System.Text;

    public class ClsWebData
    {
        public ArrayList WebLoad(int Sw, string strFlnm)
        {
            ArrayList arry = new ArrayList();

            WebRequest webRequest = WebRequest.Create(strFlnm);

            WebResponse webResponse = webRequest.GetResponse();
            Stream stream = webResponse.GetResponseStream();
            if (stream != null)
            {
                // Reads until ReadLine returns null, so line endings are dropped and an empty body
                // gives an empty list.
                StreamReader streamReader = new StreamReader(stream, Encoding.GetEncoding("Shift_JIS"));

                string str = streamReader.ReadLine();
                while (str != null)
                {
                    arry.Add(str);
                    str = streamReader.ReadLine();
                }
            }
            webResponse.Close();

            return arry;
        }

        public void WebSave(string strFlnm, ArrayList strList)
        {
            WebRequest webRequest = WebRequest.Create(strFlnm);
            webRequest.Method = "PUT";

            Stream stream = webRequest.GetRequestStream();
            if (stream != null)
            {
                StreamWriter streamWriter = new StreamWriter(stream, Encoding.GetEncoding("Shift_JIS"));

                foreach (string str in strList)
                {
                    // Write adds no line ending, so the strings are joined end to end unless they
                    // carry their own.
                    streamWriter.Write(str);
                }
                // The writer is closed before GetResponse so the request body is complete when the
                // reply is awaited.
                streamWriter.Close();
            }
            WebResponse webResponse = webRequest.GetResponse();
            webResponse.Close();
        }

        public void WebCreate(string strFlnm)
        {
            WebRequest webRequest = WebRequest.Create(strFlnm);

            // Requests the address with the default method and closes the response without reading
            // the body.
            WebResponse webResponse = webRequest.GetResponse();
            Stream stream = webResponse.GetResponseStream();
            if (stream != null)
            {
            }
            webResponse.Close();
        }

        /// <summary>
        /// Writes str as one line followed by a line ending, in Shift_JIS, after the lines the
        /// resource already holds (a PUT replaces the whole resource).
        /// </summary>
        public void WebAppend(string strFlnm, string str)
        {
            ArrayList strList = new ArrayList();
            // A WebException while loading, such as for a resource that does not exist yet, leaves
            // the list empty so that only str is written.
            try { strList = WebLoad(0, strFlnm); } catch (WebException) { }
            WebRequest webRequest = WebRequest.Create(strFlnm);
            webRequest.Method = "PUT";

            Stream stream = webRequest.GetRequestStream();
            if (stream != null)
            {
                StreamWriter streamWriter = new StreamWriter(stream, Encoding.GetEncoding("Shift_JIS"));
                foreach (string s in strList) streamWriter.WriteLine(s);
                streamWriter.WriteLine(str);
                streamWriter.Close();
            }
            WebResponse webResponse = webRequest.GetResponse();
            webResponse.Close();
        }
    }
}
