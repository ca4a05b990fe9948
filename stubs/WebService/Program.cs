// Stand-in for the product's own web service (the site behind My.Settings LinkSite, WebLinkSecure,
// WebLinkDownload and WebLinkUsuarios). A small HTTP server on 127.0.0.1 that keeps everything in a
// data folder:
//   accounts.txt              cloud accounts (made with --add-user)
//   cloud/<key>/...           each cloud account's files and folders (webservice.php, download.php)
//   usuarios/<key>/...        online backups and "Web" exports sent with a registration key,
//                             served back as /softwares/usuarios/<key>/<file> (GRUPOS.xml ...)
//   downloads/...             served as /softwares/downloads/... (sybevan/versao_sybevan_c.inf,
//                             sybevan/ajuda/*.html: the tip pages that lista.php lists)
// The serial-key check (validarchave.php) always refuses.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace SybevanWebService
{
    internal static class Program
    {
        internal static readonly UTF8Encoding Utf8 = new UTF8Encoding(false);
        internal static string DataFolder;
        internal static readonly object Lock = new object();

        private static int Main(string[] args)
        {
            int port = 8765;
            DataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SybevanWebService");
            string[] addUser = null;
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port" when i + 1 < args.Length: port = int.Parse(args[++i]); break;
                    case "--data" when i + 1 < args.Length: DataFolder = Path.GetFullPath(args[++i]); break;
                    case "--add-user" when i + 2 < args.Length:
                        var rest = args.Skip(i + 1).TakeWhile(a => !a.StartsWith("--")).Take(3).ToArray();
                        addUser = rest; i += rest.Length; break;
                    default:
                        Console.Error.WriteLine("usage: SybevanWebService.exe [--port N] [--data DIR] [--add-user EMAIL PASSWORD [QUOTA_BYTES]]");
                        return 2;
                }
            }
            Directory.CreateDirectory(DataFolder);

            if (addUser != null)
            {
                long quota = addUser.Length > 2 ? long.Parse(addUser[2]) : Accounts.DefaultQuota;
                string key = Accounts.Add(addUser[0], addUser[1], quota);
                if (key == null)
                {
                    Console.Error.WriteLine("account already exists: " + addUser[0]);
                    return 1;
                }
                Console.WriteLine("account " + addUser[0] + " created, key (SYBEVAN Cloud \"chave\"): " + key);
                return 0;
            }

            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("SYBEVAN web service stand-in on http://127.0.0.1:" + port + "/ , data in " + DataFolder);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Serve(context));
            }
        }

        private static void Serve(HttpListenerContext context)
        {
            var request = context.Request;
            int status = 200;
            try
            {
                string raw = request.RawUrl;
                int q = raw.IndexOf('?');
                string path = Uri.UnescapeDataString(q < 0 ? raw : raw.Substring(0, q));
                var query = ParseQuery(q < 0 ? "" : raw.Substring(q + 1));
                string lower = path.ToLowerInvariant();

                if (lower == "/softwares/usuarios/webservice.php")
                    lock (Lock) WebServicePhp.Handle(context, query);
                else if (lower == "/softwares/download.php")
                    lock (Lock) WebServicePhp.Download(context, Get(query, "p"));
                else if (lower == "/softwares/validarchave.php")
                    // Serial-key check: "1" would mean accepted; this stand-in never accepts a key.
                    Send(context, "0");
                else if (lower == "/softwares/downloads/sybevan/ajuda/lista.php")
                    TipsList(context);
                else if (lower.StartsWith("/softwares/downloads/"))
                    SendFile(context, Path.Combine(DataFolder, "downloads"), path.Substring("/softwares/downloads/".Length));
                else if (lower.StartsWith("/softwares/usuarios/"))
                    SendFile(context, Path.Combine(DataFolder, "usuarios"), path.Substring("/softwares/usuarios/".Length));
                else
                    Send(context, "not found", 404);
                status = context.Response.StatusCode;
            }
            catch (Exception ex)
            {
                status = 500;
                Console.Error.WriteLine(ex);
                try { Send(context, "ERRO", 500); } catch { }
            }
            Console.WriteLine(request.HttpMethod + " " + request.RawUrl + " -> " + status);
        }

        // Query values are taken as they are written: the program puts Base64 text ('+', '/', '=')
        // into its URLs unescaped, so '+' is not read as a space here.
        private static Dictionary<string, string> ParseQuery(string text)
        {
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (string pair in text.Split('&'))
            {
                if (pair == "") continue;
                int eq = pair.IndexOf('=');
                string name = eq < 0 ? pair : pair.Substring(0, eq);
                string value = eq < 0 ? "" : pair.Substring(eq + 1);
                result[Uri.UnescapeDataString(name)] = Uri.UnescapeDataString(value);
            }
            return result;
        }

        internal static string Get(Dictionary<string, string> query, string name)
        {
            return query.TryGetValue(name, out string value) ? value : "";
        }

        internal static void Send(HttpListenerContext context, string text, int status = 200, string contentType = "text/plain; charset=utf-8")
        {
            Send(context, Utf8.GetBytes(text), status, contentType);
        }

        internal static void Send(HttpListenerContext context, byte[] body, int status, string contentType)
        {
            var response = context.Response;
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
            response.OutputStream.Close();
        }

        /// <summary>Maps a "/"-separated relative path under root; null when a part could leave it.</summary>
        internal static string SafePath(string root, string relative)
        {
            var parts = relative.Replace('\\', '/').Trim('/').Split('/');
            if (parts.Any(p => p == "" || p == "." || p == ".." || p.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0))
                return null;
            return Path.Combine(new[] { root }.Concat(parts).ToArray());
        }

        private static void SendFile(HttpListenerContext context, string root, string relative)
        {
            string file = SafePath(root, relative);
            if (file != null && !File.Exists(file) && Directory.Exists(Path.GetDirectoryName(file)))
            {
                // A name asked for in other letter case (GRUPOS.xml / grupos.xml) finds the file too.
                file = Directory.GetFiles(Path.GetDirectoryName(file))
                    .FirstOrDefault(f => string.Equals(Path.GetFileName(f), Path.GetFileName(file), StringComparison.OrdinalIgnoreCase)) ?? file;
            }
            if (file == null || !File.Exists(file))
            {
                Send(context, "not found", 404);
                return;
            }
            Send(context, File.ReadAllBytes(file), 200, ContentType(file));
        }

        internal static string ContentType(string file)
        {
            switch (Path.GetExtension(file).ToLowerInvariant())
            {
                case ".xml": return "text/xml; charset=utf-8";
                case ".htm":
                case ".html": return "text/html; charset=utf-8";
                case ".txt":
                case ".inf": return "text/plain; charset=utf-8";
                default: return "application/octet-stream";
            }
        }

        /// <summary>
        /// The tips list FrmTips reads: every text node is the address of one tip page. The pages
        /// are the .htm/.html files of downloads/sybevan/ajuda, in name order.
        /// </summary>
        private static void TipsList(HttpListenerContext context)
        {
            string folder = Path.Combine(DataFolder, "downloads", "sybevan", "ajuda");
            var pages = Directory.Exists(folder)
                ? Directory.GetFiles(folder).Where(f => f.EndsWith(".html", StringComparison.OrdinalIgnoreCase) || f.EndsWith(".htm", StringComparison.OrdinalIgnoreCase))
                    .Select(Path.GetFileName).OrderBy(n => n, StringComparer.OrdinalIgnoreCase)
                : Enumerable.Empty<string>();
            string baseUrl = "http://" + context.Request.Url.Authority + "/softwares/downloads/sybevan/ajuda/";
            var xml = new StringBuilder("<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<dicas>\n");
            foreach (string page in pages)
                xml.Append("  <dica>").Append(System.Security.SecurityElement.Escape(baseUrl + Uri.EscapeDataString(page))).Append("</dica>\n");
            xml.Append("</dicas>\n");
            Send(context, xml.ToString(), 200, "text/xml; charset=utf-8");
        }
    }
}
