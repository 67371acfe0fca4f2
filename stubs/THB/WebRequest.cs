// Stand-in for the THB imaging component: web requests (an HTTP GET through System.Net, which honours http_proxy).
using System;
using System.IO;
using System.Net;

namespace THB
{
    public partial class THBWebRequestFactory : THBObject
    {
        public THBWebRequest CreateTHBWebRequest() { return new THBWebRequest(); }
    }

    /// <summary>One GET at a time: set URL, Start, then read DownloadedData.</summary>
    public class THBWebRequest : THBObject
    {
        private byte[] data_;

        public string URL { get; set; }

        /// <summary>The bytes of the last Start.</summary>
        public object DownloadedData
        {
            get
            {
                if (data_ == null) throw new InvalidOperationException("THBWebRequest: nothing downloaded yet (call Start).");
                return data_;
            }
        }

        /// <summary>Fetches URL; a failure throws with the URL and the reason.</summary>
        public void Start()
        {
            data_ = null;
            if (string.IsNullOrEmpty(URL)) throw new InvalidOperationException("THBWebRequest: URL is not set.");
            try
            {
                using (var client = new WebClient()) data_ = client.DownloadData(URL);
            }
            catch (WebException ex)
            {
                throw new IOException("Download of " + URL + " failed: " + ex.Message, ex);
            }
        }

        /// <summary>Fetches url and returns its bytes.</summary>
        internal byte[] Get(string url)
        {
            URL = url;
            Start();
            return data_;
        }
    }

    public partial class THBImageEdit
    {
        /// <summary>Downloads url through wr and loads the picture from its bytes (format guessed).</summary>
        public void LoadPictureFromUrl(THBWebRequest wr, string url, thbImgFormat format, int flags)
        {
            if (wr == null) throw new ArgumentNullException("wr");
            LoadFromBytes(wr.Get(url), Path.GetExtension(new Uri(url).AbsolutePath));
        }
    }
}
