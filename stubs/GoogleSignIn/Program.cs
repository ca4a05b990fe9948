// Stand-in for Google's sign-in service (OAuth 2.0 for installed apps), which the served
// Google.Apis.Auth package reaches at the fixed addresses https://accounts.google.com/o/oauth2/v2/auth
// and https://oauth2.googleapis.com/token. A small HTTPS server: /etc/hosts points both names at
// 127.0.0.1 and the certificate given with --pfx (made with openssl, trusted by the machine) names both.
//   GET  .../auth   a plain sign-in: grants at once, 302 to redirect_uri with a new code (and state)
//   POST .../token  authorization_code (a code issued here, same client, redirect_uri and PKCE
//                   verifier) or refresh_token: a fresh random access token as JSON
// Anything else gets 400.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;

namespace GoogleSignIn
{
    internal static class Program
    {
        private static readonly UTF8Encoding Utf8 = new UTF8Encoding(false);
        private static readonly Dictionary<string, Dictionary<string, string>> Codes = new Dictionary<string, Dictionary<string, string>>();
        private static X509Certificate2 Certificate;

        private static int Main(string[] args)
        {
            int port = 443;
            string pfx = null;
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port" when i + 1 < args.Length: port = int.Parse(args[++i]); break;
                    case "--pfx" when i + 1 < args.Length: pfx = args[++i]; break;
                    default: pfx = null; i = args.Length; break;
                }
            }
            if (pfx == null)
            {
                Console.Error.WriteLine("usage: GoogleSignIn.exe --pfx CERTIFICATE.pfx [--port N]   (the certificate's password is empty)");
                return 2;
            }
            Certificate = new X509Certificate2(pfx, "", X509KeyStorageFlags.Exportable);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("Google sign-in stand-in on https://127.0.0.1:" + port + "/");
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                ThreadPool.QueueUserWorkItem(_ => Serve(client));
            }
        }

        private static void Serve(TcpClient client)
        {
            try
            {
                using (client)
                using (var ssl = new SslStream(client.GetStream()))
                {
                    ssl.AuthenticateAsServer(Certificate, false, SslProtocols.Tls12, false);
                    string[] head = ReadHead(ssl, out int length);
                    if (head == null) return;
                    var body = new byte[length];
                    for (int read = 0; read < length;)
                    {
                        int n = ssl.Read(body, read, length - read);
                        if (n == 0) return;
                        read += n;
                    }
                    string[] line = head[0].Split(' ');
                    string target = line.Length > 1 ? line[1] : "";
                    int q = target.IndexOf('?');
                    string path = q < 0 ? target : target.Substring(0, q);
                    byte[] answer;
                    if (line[0] == "GET" && (path == "/o/oauth2/v2/auth" || path == "/o/oauth2/auth"))
                        answer = Authorize(Form(q < 0 ? "" : target.Substring(q + 1)));
                    else if (line[0] == "POST" && (path == "/token" || path == "/o/oauth2/token"))
                        answer = Token(Form(Utf8.GetString(body)));
                    else
                        answer = Json(400, "{\"error\":\"invalid_request\"}");
                    ssl.Write(answer);
                    Console.WriteLine(line[0] + " " + path + " -> " + Encoding.ASCII.GetString(answer, 9, 3));
                }
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex.Message);
            }
        }

        private static byte[] Authorize(Dictionary<string, string> query)
        {
            string redirect = Get(query, "redirect_uri");
            // Only checks that client_id is present; Google's endpoint also rejects a client_id
            // that is not registered with it.
            if (Get(query, "response_type") != "code" || Get(query, "client_id") == "" || !Uri.TryCreate(redirect, UriKind.Absolute, out Uri uri) || !uri.IsLoopback)
                return Json(400, "{\"error\":\"invalid_request\"}");
            string code = Random();
            // Codes are held in memory until they are redeemed and never expire, so a restart
            // loses them; Google's authorization codes are short-lived.
            lock (Codes) Codes[code] = query;
            string location = redirect + (redirect.Contains("?") ? "&" : "?") + "code=" + Uri.EscapeDataString(code) + "&scope=" + Uri.EscapeDataString(Get(query, "scope"));
            if (query.ContainsKey("state")) location += "&state=" + Uri.EscapeDataString(query["state"]);
            return Utf8.GetBytes("HTTP/1.1 302 Found\r\nLocation: " + location + "\r\nContent-Length: 0\r\nConnection: close\r\n\r\n");
        }

        private static byte[] Token(Dictionary<string, string> form)
        {
            string refresh, scope;
            switch (Get(form, "grant_type"))
            {
                case "authorization_code":
                    Dictionary<string, string> granted;
                    lock (Codes)
                    {
                        if (!Codes.TryGetValue(Get(form, "code"), out granted)) return Json(400, "{\"error\":\"invalid_grant\"}");
                        Codes.Remove(Get(form, "code"));
                    }
                    // No client_secret is checked here; for installed apps, Google's token
                    // endpoint also expects the client secret issued with the client_id.
                    if (Get(form, "client_id") != Get(granted, "client_id") || Get(form, "redirect_uri") != Get(granted, "redirect_uri") || !Verifier(granted, Get(form, "code_verifier")))
                        return Json(400, "{\"error\":\"invalid_grant\"}");
                    refresh = Random();
                    scope = Get(granted, "scope");
                    break;
                // Any non-empty refresh token is accepted because none are stored, and it is
                // echoed back in the reply; Google rejects a token it never issued, or one that
                // was revoked, with invalid_grant, and normally sends no refresh_token when it
                // refreshes.
                case "refresh_token" when Get(form, "refresh_token") != "":
                    refresh = Get(form, "refresh_token");
                    // The reply's scope is whatever the request names, so it is empty when the
                    // request sends none; Google reports the scope that was granted.
                    scope = Get(form, "scope");
                    break;
                default:
                    return Json(400, "{\"error\":\"unsupported_grant_type\"}");
            }
            return Json(200, "{\"access_token\":\"" + Random() + "\",\"token_type\":\"Bearer\",\"expires_in\":3599,\"refresh_token\":\"" + refresh + "\",\"scope\":\"" + scope + "\"}");
        }

        // PKCE: the verifier sent with the code must hash to the challenge sent when it was asked for.
        private static bool Verifier(Dictionary<string, string> granted, string verifier)
        {
            string challenge = Get(granted, "code_challenge");
            if (challenge == "") return true;
            if (Get(granted, "code_challenge_method") != "S256") return challenge == verifier;
            using (var sha = SHA256.Create())
                return Convert.ToBase64String(sha.ComputeHash(Encoding.ASCII.GetBytes(verifier))).TrimEnd('=').Replace('+', '-').Replace('/', '_') == challenge;
        }

        private static string[] ReadHead(Stream stream, out int length)
        {
            length = 0;
            var bytes = new List<byte>();
            while (bytes.Count < 4 || bytes[bytes.Count - 1] != '\n' || bytes[bytes.Count - 3] != '\n')
            {
                int b = stream.ReadByte();
                if (b < 0) return null;
                bytes.Add((byte)b);
            }
            string[] lines = Encoding.ASCII.GetString(bytes.ToArray()).Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
            foreach (string header in lines)
                if (header.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase))
                    length = int.Parse(header.Substring(15).Trim());
            return lines;
        }

        private static Dictionary<string, string> Form(string text)
        {
            var result = new Dictionary<string, string>();
            foreach (string pair in text.Split('&'))
            {
                int eq = pair.IndexOf('=');
                if (eq > 0) result[Uri.UnescapeDataString(pair.Substring(0, eq).Replace('+', ' '))] = Uri.UnescapeDataString(pair.Substring(eq + 1).Replace('+', ' '));
            }
            return result;
        }

        private static string Get(Dictionary<string, string> values, string name)
        {
            return values.TryGetValue(name, out string value) ? value : "";
        }

        private static string Random()
        {
            var bytes = new byte[24];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(bytes);
            return Convert.ToBase64String(bytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        }

        private static byte[] Json(int status, string json)
        {
            byte[] body = Utf8.GetBytes(json);
            string head = "HTTP/1.1 " + status + (status == 200 ? " OK" : " Bad Request") + "\r\nContent-Type: application/json; charset=utf-8\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n";
            var answer = new List<byte>(Encoding.ASCII.GetBytes(head));
            answer.AddRange(body);
            return answer.ToArray();
        }
    }
}
