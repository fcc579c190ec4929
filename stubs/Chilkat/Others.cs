// Stand-in for the vendor library ChilkatDotNet47 (namespace Chilkat): the remaining classes the
// program declares. FTP, SFTP and SSH tunnelling are not implemented: their calls fail with a
// log in LastErrorText. BinData and Crypt2 do their small jobs for real.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Chilkat
{
#pragma warning disable 67
    /// <summary>
    /// Ftp2 offers no connect or login members and IsConnected is fixed at false, unlike Chilkat's
    /// Ftp2, which connects to a server and lists and transfers remote files.
    /// </summary>
    public class Ftp2 : ChilkatBase
    {
        public bool EnableEvents { get; set; }
        public int HeartbeatMs { get; set; }
        public bool RestartNext { get; set; }
        public bool IsConnected => false;

        public event EventHandler<PercentDoneEventArgs> OnPercentDone;
        public event EventHandler<AbortCheckEventArgs> OnAbortCheck;
        public event EventHandler<FtpTreeEventArgs> OnBeginDownloadFile;
        public event EventHandler<FtpTreeEventArgs> OnEndDownloadFile;
        public event EventHandler<FtpTreeEventArgs> OnBeginUploadFile;
        public event EventHandler<FtpTreeEventArgs> OnEndUploadFile;
        public event EventHandler<FtpTreeEventArgs> OnVerifyDeleteDir;
        public event EventHandler<FtpTreeEventArgs> OnVerifyDeleteFile;
        public event EventHandler<FtpTreeEventArgs> OnVerifyDownloadDir;
        public event EventHandler<FtpTreeEventArgs> OnVerifyUploadDir;
        public event EventHandler<TaskCompletedEventArgs> OnTaskCompleted;
        public event EventHandler<DataRateEventArgs> OnDownloadRate;
        public event EventHandler<DataRateEventArgs> OnUploadRate;

        public bool Disconnect() => NotSupported("Disconnect");
        public bool ChangeRemoteDir(string relativeDirPath) => NotSupported("ChangeRemoteDir");
        public bool CreateRemoteDir(string dir) => NotSupported("CreateRemoteDir");
        public bool DeleteRemoteFile(string filename) => NotSupported("DeleteRemoteFile");
        public bool RenameRemoteFile(string existingFilename, string newFilename) => NotSupported("RenameRemoteFile");
        public bool GetFile(string remoteFilePath, string localFilePath) => NotSupported("GetFile");
        public bool PutFile(string localFilePath, string remoteFilePath) => NotSupported("PutFile");
        public string GetCurrentRemoteDir() { NotSupported("GetCurrentRemoteDir"); return null; }
        public int GetDirCount() { NotSupported("GetDirCount"); return -1; }
        public string GetFilename(int index) { NotSupported("GetFilename"); return null; }
        public bool GetIsDirectory(int index) => NotSupported("GetIsDirectory");
        public string GetPermissions(int index) { NotSupported("GetPermissions"); return null; }
        public DateTime GetLastModifiedTime(int index) { NotSupported("GetLastModifiedTime"); return default(DateTime); }
        public int GetSize(int index) { NotSupported("GetSize"); return -1; }
        public int GetSizeByName(string filename) { NotSupported("GetSizeByName"); return -1; }
        public long GetSizeByName64(string filename) { NotSupported("GetSizeByName64"); return -1; }
    }

    public class SFtp : ChilkatBase
    {
        public bool EnableEvents { get; set; }
        public int HeartbeatMs { get; set; }
        /// <summary>
        /// Disconnect does nothing and SFtp offers nothing else, unlike Chilkat's SFtp, which
        /// connects, authenticates and transfers files.
        /// </summary>
        public void Disconnect() { }
    }

    public class SshTunnel : ChilkatBase
    {
        public int ConnectTimeoutMs { get; set; }
        public bool VerboseLogging { get; set; }
        public string DestHostname { get; set; }
        public int DestPort { get; set; }
        public bool IsSshConnected => false;

        public bool Connect(string hostname, int port) => NotSupported("Connect");
        public bool AuthenticatePw(string login, string password) => NotSupported("AuthenticatePw");
        public bool BeginAccepting(int listenPort) => NotSupported("BeginAccepting");
        public bool StopAccepting(bool waitForThread) => NotSupported("StopAccepting");
        public bool DisconnectAllClients(bool waitForThreads) => NotSupported("DisconnectAllClients");
        public bool CloseTunnel(bool waitForThreads) => NotSupported("CloseTunnel");
    }

    /// <summary>
    /// Rest only declares the event here, unlike Chilkat's Rest, which sends REST requests and
    /// reads their responses.
    /// </summary>
    public class Rest : ChilkatBase
    {
        public event EventHandler<PercentDoneEventArgs> OnPercentDone;
    }
#pragma warning restore 67

    /// <summary>
    /// JsonObject has no members in this stub, unlike Chilkat's JsonObject, which parses, reads and
    /// builds JSON.
    /// </summary>
    public class JsonObject
    {
    }

    public class JsonArray
    {
    }

    /// <summary>
    /// Imap is empty and does not derive from ChilkatBase, so it has no LastErrorText, unlike
    /// Chilkat's Imap, which connects to mail servers.
    /// </summary>
    public class Imap
    {
    }

    public class Global : ChilkatBase
    {
        /// <summary>As UnlockComponent: always refused.</summary>
        public bool UnlockBundle(string unlockCode) => UnlockComponent(unlockCode);
    }

    /// <summary>A byte buffer with base64 and hex text forms.</summary>
    public class BinData
    {
        private byte[] _data = new byte[0];

        public bool LoadFile(string path)
        {
            try { _data = File.ReadAllBytes(path); return true; }
            catch (Exception) { return false; }
        }

        public bool WriteFile(string path)
        {
            try { File.WriteAllBytes(path, _data); return true; }
            catch (Exception) { return false; }
        }

        public string GetEncoded(string encoding) => Codec.Encode(_data, encoding);

        public bool AppendEncoded(string encData, string encoding)
        {
            byte[] more = Codec.Decode(encData, encoding);
            if (more == null) return false;
            var all = new byte[_data.Length + more.Length];
            Buffer.BlockCopy(_data, 0, all, 0, _data.Length);
            Buffer.BlockCopy(more, 0, all, _data.Length, more.Length);
            _data = all;
            return true;
        }
    }

    /// <summary>Hashing of strings (ANSI bytes) into base64 or hex text.</summary>
    public class Crypt2 : ChilkatBase
    {
        public string HashAlgorithm { get; set; } = "sha1";
        public string EncodingMode { get; set; } = "base64";

        public string HashStringENC(string str)
        {
            using (var h = System.Security.Cryptography.HashAlgorithm.Create(AlgorithmName(HashAlgorithm)))
            {
                if (h == null) { NotSupported("HashStringENC (" + HashAlgorithm + ")"); return null; }
                // Strings are always converted through code page 1252. Chilkat's Crypt2 instead
                // has a Charset property that chooses this conversion, and this stub does not
                // declare it.
                string result = Codec.Encode(h.ComputeHash(Encoding.GetEncoding(1252).GetBytes(str ?? "")), EncodingMode);
                if (result == null) NotSupported("HashStringENC (" + EncodingMode + ")");
                return result;
            }
        }

        private static string AlgorithmName(string name)
        {
            // Only md5, sha1, sha256, sha384 and sha512 are mapped here, unlike Chilkat, which
            // also accepts other algorithms such as ripemd160.
            switch ((name ?? "").ToLowerInvariant().Replace("-", ""))
            {
                case "md5": return "MD5";
                case "sha1": return "SHA1";
                case "sha256": return "SHA256";
                case "sha384": return "SHA384";
                case "sha512": return "SHA512";
                default: return "";
            }
        }
    }

    internal static class Codec
    {
        /// <summary>
        /// Only base64 and hex give a result, and any other name yields null. Chilkat's encoding
        /// modes also include others, such as base64url and quoted-printable.
        /// </summary>
        public static string Encode(byte[] data, string encoding)
        {
            switch ((encoding ?? "").ToLowerInvariant())
            {
                case "base64": return Convert.ToBase64String(data);
                case "hex":
                    var sb = new StringBuilder(data.Length * 2);
                    foreach (byte b in data) sb.Append(b.ToString("X2"));
                    return sb.ToString();
                default: return null;
            }
        }

        public static byte[] Decode(string text, string encoding)
        {
            try
            {
                switch ((encoding ?? "").ToLowerInvariant())
                {
                    case "base64": return Convert.FromBase64String(text ?? "");
                    case "hex":
                        string s = (text ?? "").Trim();
                        if (s.Length % 2 != 0) return null;
                        var r = new byte[s.Length / 2];
                        for (int i = 0; i < r.Length; i++) r[i] = Convert.ToByte(s.Substring(i * 2, 2), 16);
                        return r;
                    default: return null;
                }
            }
            catch (FormatException) { return null; }
        }
    }
}
