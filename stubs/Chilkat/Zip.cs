// Stand-in for the vendor library ChilkatDotNet47 (namespace Chilkat): the zip object, writing
// and reading zip files through SharpZipLib; PasswordProtect gives classic ZipCrypto encryption.
using System;
using System.Collections.Generic;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

namespace Chilkat
{
    public class Zip : ChilkatBase
    {
        private string _zipPath;
        private string _password;
        private readonly List<KeyValuePair<string, string>> _entries = new List<KeyValuePair<string, string>>(); // entry name, local path

        /// <summary>
        /// EnableEvents is stored, but this class declares no events, unlike Chilkat's Zip, which
        /// reports progress through event callbacks.
        /// </summary>
        public bool EnableEvents { get; set; }
        public bool PasswordProtect { get; set; }
        public string DecryptPassword { get; set; }

        /// <summary>Starts an empty zip that WriteZipAndClose will write to zipPath.</summary>
        public bool NewZip(string zipPath)
        {
            _entries.Clear();
            _zipPath = zipPath;
            LastErrorText = "NewZip:\r\n  zipPath: " + zipPath + "\r\nSuccess.\r\n";
            return true;
        }

        public void SetPassword(string password)
        {
            _password = password;
        }

        /// <summary>
        /// Adds one file, or one directory entry (without its contents). With saveExtraPath the
        /// entry keeps the path, otherwise only the name.
        /// </summary>
        public bool AppendOneFileOrDir(string fileOrDirPath, bool saveExtraPath)
        {
            const string method = "AppendOneFileOrDir";
            if (_zipPath == null) return Fail(method, "No zip: call NewZip first.");
            bool isDir = Directory.Exists(fileOrDirPath);
            if (!isDir && !File.Exists(fileOrDirPath)) return Fail(method, "File or directory not found: " + fileOrDirPath);

            string p = fileOrDirPath.Replace('\\', '/').TrimEnd('/');
            string name;
            if (saveExtraPath)
            {
                name = p;
                if (name.Length > 1 && name[1] == ':') name = name.Substring(2);
                name = name.TrimStart('/');
            }
            else
            {
                name = p.Substring(p.LastIndexOf('/') + 1);
            }
            if (isDir) name += "/";
            _entries.Add(new KeyValuePair<string, string>(name, fileOrDirPath));
            LastErrorText = method + ":\r\n  added: " + name + "\r\nSuccess.\r\n";
            return true;
        }

        public bool WriteZipAndClose()
        {
            const string method = "WriteZipAndClose";
            if (_zipPath == null) return Fail(method, "No zip: call NewZip first.");
            try
            {
                using (var fs = File.Create(_zipPath))
                using (var zs = new ZipOutputStream(fs))
                {
                    zs.SetLevel(6);
                    if (PasswordProtect && !string.IsNullOrEmpty(_password))
                        zs.Password = _password;
                    var buffer = new byte[81920];
                    foreach (var e in _entries)
                    {
                        var entry = new ZipEntry(e.Key);
                        if (e.Key.EndsWith("/"))
                        {
                            entry.DateTime = Directory.GetLastWriteTime(e.Value);
                            zs.PutNextEntry(entry);
                            continue;
                        }
                        var fi = new FileInfo(e.Value);
                        entry.DateTime = fi.LastWriteTime;
                        entry.Size = fi.Length;
                        // A key size of 0 keeps each entry on ZipCrypto. This stub has no
                        // Encryption property, unlike Chilkat's Zip, where that property selects
                        // AES encryption instead.
                        entry.AESKeySize = 0;
                        zs.PutNextEntry(entry);
                        using (var src = File.Open(e.Value, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        {
                            int n;
                            while ((n = src.Read(buffer, 0, buffer.Length)) > 0) zs.Write(buffer, 0, n);
                        }
                        zs.CloseEntry();
                    }
                    zs.Finish();
                }
                LastErrorText = method + ":\r\n  zipPath: " + _zipPath + "\r\n  entries: " + _entries.Count + "\r\nSuccess.\r\n";
                _entries.Clear();
                _zipPath = null;
                return true;
            }
            catch (Exception ex)
            {
                return Fail(method, "zipPath: " + _zipPath + "\r\n  " + ex.Message);
            }
        }

        /// <summary>Opens an existing zip for Unzip.</summary>
        public bool OpenZip(string zipPath)
        {
            const string method = "OpenZip";
            _entries.Clear();
            _zipPath = null;
            try
            {
                using (var zf = new ZipFile(zipPath))
                {
                    if (!zf.TestArchive(false)) return Fail(method, "Not a valid zip: " + zipPath);
                }
                _zipPath = zipPath;
                LastErrorText = method + ":\r\n  zipPath: " + zipPath + "\r\nSuccess.\r\n";
                return true;
            }
            catch (Exception ex)
            {
                return Fail(method, "zipPath: " + zipPath + "\r\n  " + ex.Message);
            }
        }

        /// <summary>Closes the zip opened by OpenZip.</summary>
        public void CloseZip()
        {
            _entries.Clear();
            _zipPath = null;
        }

        /// <summary>Extracts the opened zip into dirPath; returns the number of files, or -1.</summary>
        public int Unzip(string dirPath)
        {
            const string method = "Unzip";
            if (_zipPath == null) { Fail(method, "No zip: call OpenZip first."); return -1; }
            try
            {
                int count = 0;
                string root = Path.GetFullPath(dirPath);
                using (var zf = new ZipFile(_zipPath))
                {
                    if (!string.IsNullOrEmpty(DecryptPassword)) zf.Password = DecryptPassword;
                    foreach (ZipEntry entry in zf)
                    {
                        string target = Path.GetFullPath(Path.Combine(root, entry.Name.Replace('\\', '/')));
                        if (!target.StartsWith(root, StringComparison.Ordinal))
                        {
                            Fail(method, "Entry outside the target directory: " + entry.Name);
                            return -1;
                        }
                        if (entry.IsDirectory) { Directory.CreateDirectory(target); continue; }
                        Directory.CreateDirectory(Path.GetDirectoryName(target));
                        using (var src = zf.GetInputStream(entry))
                        using (var dst = File.Create(target))
                            src.CopyTo(dst);
                        File.SetLastWriteTime(target, entry.DateTime);
                        count++;
                    }
                }
                LastErrorText = method + ":\r\n  dirPath: " + dirPath + "\r\n  files: " + count + "\r\nSuccess.\r\n";
                return count;
            }
            catch (Exception ex)
            {
                Fail(method, "dirPath: " + dirPath + "\r\n  " + ex.Message);
                return -1;
            }
        }
    }
}
