// Stand-in for the vendor library ChilkatDotNet47 (namespace Chilkat): the HTTP client
// (QuickGetStr, Download) built on HttpWebRequest, plus the common base of the classes.
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;

namespace Chilkat
{
    /// <summary>Shared by the classes below: the error log and the unlock call.</summary>
    public abstract class ChilkatBase : IDisposable
    {
        /// <summary>Log of the last call, success or failure, starting with the method name.</summary>
        public string LastErrorText { get; protected set; } = "";

        /// <summary>
        /// There is no licence to check here; like an unlocked trial, any code lets the object
        /// be used, and the log says so.
        /// </summary>
        public bool UnlockComponent(string unlockCode)
        {
            // The stand-in holds no vendor licence, so unlocking is always refused.
            return Fail("UnlockComponent", "No licence available for this unlock code.");
        }

        protected bool Fail(string method, string reason)
        {
            LastErrorText = method + ":\r\n  " + reason + "\r\nFailed.\r\n";
            return false;
        }

        protected bool NotSupported(string method)
        {
            return Fail(method, "Not supported by this library.");
        }

        /// <summary>
        /// Dispose does nothing here because this stub holds no native resources, unlike Chilkat's
        /// classes, which release their underlying native objects on Dispose.
        /// </summary>
        public virtual void Dispose() { }
    }

    /// <summary>
    /// HttpResponse has no members in this stub, unlike Chilkat's HttpResponse, which carries the
    /// status code, headers and body of a response.
    /// </summary>
    public class HttpResponse
    {
    }

    public class Http : ChilkatBase
    {
        public bool EnableEvents { get; set; }
        public int HeartbeatMs { get; set; }
        public string Login { get; set; } = "";
        public string Password { get; set; } = "";
        public bool MimicIE { get; set; }
        /// <summary>
        /// RedirectVerb is never read. Get only sends GET and leaves redirects to HttpWebRequest,
        /// while in Chilkat this property sets the verb used when following a redirect.
        /// </summary>
        public string RedirectVerb { get; set; } = "GET";

        public event EventHandler<PercentDoneEventArgs> OnPercentDone;
        public event EventHandler OnHttpBeginReceive;
        public event EventHandler<StatusEventArgs> OnHttpEndReceive;
        public event EventHandler<DataRateEventArgs> OnReceiveRate;
#pragma warning disable 67
        /// <summary>
        /// OnProgressInfo is declared but never raised here, whereas Chilkat reports name-value
        /// progress information through this event during transfers.
        /// </summary>
        public event EventHandler<ProgressInfoEventArgs> OnProgressInfo;
#pragma warning restore 67

        /// <summary>GET; returns the body, or Nothing when the request fails or the status is 400 or more.</summary>
        public string QuickGetStr(string url)
        {
            var log = new StringBuilder("QuickGetStr:\r\n  url: " + url + "\r\n");
            LastErrorText = log.ToString();
            try
            {
                var ms = new MemoryStream();
                string contentType;
                if (!Get("QuickGetStr", url, ms, log, out contentType))
                    return null;
                var enc = EncodingOf(contentType);
                LastErrorText = log.Append("Success.\r\n").ToString();
                string body = enc.GetString(ms.ToArray());
                return body.Length > 0 && body[0] == '\uFEFF' ? body.Substring(1) : body;
            }
            catch (Exception ex)
            {
                LastErrorText = log.Append("  ").Append(ex.Message).Append("\r\nFailed.\r\n").ToString();
                return null;
            }
        }

        /// <summary>GET into a local file; False when the request fails or the status is 400 or more.</summary>
        public bool Download(string url, string localFilePath)
        {
            var log = new StringBuilder("Download:\r\n  url: " + url + "\r\n  localFilePath: " + localFilePath + "\r\n");
            LastErrorText = log.ToString();
            string tmp = localFilePath + ".part";
            try
            {
                bool ok;
                string contentType;
                using (var fs = File.Create(tmp))
                    ok = Get("Download", url, fs, log, out contentType);
                if (!ok)
                {
                    File.Delete(tmp);
                    return false;
                }
                if (File.Exists(localFilePath)) File.Delete(localFilePath);
                File.Move(tmp, localFilePath);
                LastErrorText = log.Append("Success.\r\n").ToString();
                return true;
            }
            catch (Exception ex)
            {
                try { if (File.Exists(tmp)) File.Delete(tmp); } catch { }
                LastErrorText = log.Append("  ").Append(ex.Message).Append("\r\nFailed.\r\n").ToString();
                return false;
            }
        }

        private bool Get(string method, string url, Stream target, StringBuilder log, out string contentType)
        {
            contentType = null;
            // Setting of this stand-in: MINODOR_HTTP_HOST (http://host:port) receives every request,
            // with the path and query of the URL the program names.
            string host = Environment.GetEnvironmentVariable("MINODOR_HTTP_HOST");
            if (!string.IsNullOrEmpty(host))
                url = host.TrimEnd('/') + new Uri(url).PathAndQuery;
            var req = (HttpWebRequest)WebRequest.Create(url);
            req.Method = "GET";
            req.AllowAutoRedirect = true;
            req.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
            if (MimicIE)
            {
                req.UserAgent = "Mozilla/5.0 (Windows NT 10.0; WOW64; Trident/7.0; rv:11.0) like Gecko";
                req.Accept = "text/html, application/xhtml+xml, */*";
                req.Headers[HttpRequestHeader.AcceptLanguage] = "de-DE";
            }
            else
            {
                req.UserAgent = "ChilkatDotNet47";
            }
            if (!string.IsNullOrEmpty(Login))
                req.Credentials = new NetworkCredential(Login, Password ?? "");

            HttpWebResponse resp;
            try
            {
                resp = (HttpWebResponse)req.GetResponse();
            }
            catch (WebException ex) when (ex.Response is HttpWebResponse)
            {
                resp = (HttpWebResponse)ex.Response;
            }
            catch (WebException ex)
            {
                LastErrorText = log.Append("  ").Append(ex.Status).Append(": ").Append(ex.Message).Append("\r\nFailed.\r\n").ToString();
                return false;
            }

            using (resp)
            {
                int status = (int)resp.StatusCode;
                contentType = resp.ContentType;
                log.Append("  statusCode: ").Append(status).Append("\r\n  statusText: ").Append(resp.StatusDescription).Append("\r\n");
                LastErrorText = log.ToString();
                if (status >= 400)
                {
                    LastErrorText = log.Append("Failed.\r\n").ToString();
                    return false;
                }

                if (EnableEvents) OnHttpBeginReceive?.Invoke(this, EventArgs.Empty);
                long total = resp.ContentLength;
                long received = 0;
                int lastPercent = -1;
                var watch = Stopwatch.StartNew();
                long lastBeat = 0;
                var buffer = new byte[81920];
                using (var src = resp.GetResponseStream())
                {
                    int n;
                    while ((n = src.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        target.Write(buffer, 0, n);
                        received += n;
                        if (!EnableEvents) continue;
                        if (total > 0)
                        {
                            int percent = (int)(received * 100 / total);
                            if (percent != lastPercent)
                            {
                                lastPercent = percent;
                                OnPercentDone?.Invoke(this, new PercentDoneEventArgs(percent));
                            }
                        }
                        long ms = watch.ElapsedMilliseconds;
                        if (ms - lastBeat >= Math.Max(HeartbeatMs, 1))
                        {
                            lastBeat = ms;
                            OnReceiveRate?.Invoke(this, new DataRateEventArgs(received, ms > 0 ? received * 1000 / ms : received));
                        }
                    }
                }
                log.Append("  receivedBytes: ").Append(received).Append("\r\n");
                if (EnableEvents) OnHttpEndReceive?.Invoke(this, new StatusEventArgs());
                return true;
            }
        }

        private static Encoding EncodingOf(string contentType)
        {
            if (!string.IsNullOrEmpty(contentType))
            {
                int i = contentType.IndexOf("charset=", StringComparison.OrdinalIgnoreCase);
                if (i >= 0)
                {
                    string cs = contentType.Substring(i + 8).Split(';')[0].Trim().Trim('"');
                    try { return Encoding.GetEncoding(cs); } catch (ArgumentException) { }
                }
            }
            return new UTF8Encoding(false);
        }
    }
}
