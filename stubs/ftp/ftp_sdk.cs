// Stand-in for the outside FTP client library ftp.dll: class ftp.ftp_sdk with the members the programs call, doing real FTP through the framework's FtpWebRequest.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;

namespace ftp
{
    public class ftp_sdk
    {
        string host, user, password, current = "/";

        /// <summary>Connects to host (name or address, with ":port" where not 21) as user, in folder.
        /// Throws when the server does not list that folder, so a caller can try the next server.</summary>
        public void FtpWeb(string host, string folder, string user, string password)
        {
            this.host = host;
            this.user = user;
            this.password = password;
            current = Normalize(folder);
            using (Request(current + "/", WebRequestMethods.Ftp.ListDirectory).GetResponse()) { }
        }

        /// <summary>The names in the current folder that fit mask (* and ?; empty for all), or Nothing when the server fails.</summary>
        public string[] GetFileList(string mask)
        {
            try
            {
                Regex fit = string.IsNullOrEmpty(mask) ? null : new Regex("^" + Regex.Escape(mask).Replace(@"\*", ".*").Replace(@"\?", ".") + "$", RegexOptions.IgnoreCase);
                var names = new List<string>();
                using (var response = Request(current + "/", WebRequestMethods.Ftp.ListDirectory).GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                {
                    for (string line; (line = reader.ReadLine()) != null;)
                    {
                        string name = line.Trim();
                        name = name.Substring(name.LastIndexOf('/') + 1);
                        if (name.Length > 0 && (fit == null || fit.IsMatch(name))) names.Add(name);
                    }
                }
                return names.ToArray();
            }
            catch (Exception ex)
            {
                Trace.WriteLine("ftp_sdk.GetFileList: " + ex.Message);
                return null;
            }
        }

        /// <summary>Changes the current folder: folder from the server's root when fromRoot, else below the current folder.</summary>
        public void GotoDirectory(string folder, bool fromRoot)
        {
            current = Normalize(fromRoot ? folder : current + "/" + folder);
        }

        /// <summary>Fetches name from the current folder into localFolder (made when missing); a failure leaves no file.</summary>
        public void Download(string localFolder, string name)
        {
            try
            {
                using (var response = Request(current + "/" + name, WebRequestMethods.Ftp.DownloadFile).GetResponse())
                using (var source = response.GetResponseStream())
                {
                    Directory.CreateDirectory(localFolder);
                    using (var target = File.Create(Path.Combine(localFolder, name))) source.CopyTo(target);
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine("ftp_sdk.Download " + name + ": " + ex.Message);
            }
        }

        static string Normalize(string folder)
        {
            return "/" + string.Join("/", (folder ?? "").Split(new[] { '/', '\\' }, StringSplitOptions.RemoveEmptyEntries));
        }

        FtpWebRequest Request(string path, string method)
        {
            var request = (FtpWebRequest)WebRequest.Create(new Uri("ftp://" + host + path.Replace("//", "/")));
            request.Method = method;
            if (!string.IsNullOrEmpty(user)) request.Credentials = new NetworkCredential(user, password);
            request.UseBinary = true;
            request.UsePassive = true;
            request.KeepAlive = false;
            request.Timeout = 15000;
            return request;
        }
    }
}
