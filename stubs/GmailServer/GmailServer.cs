// Stand-in for Google's sign-in (the OAuth 2.0 token endpoint) and the Gmail API, for
// 004_ZenmeMex's tests and for trying the editor's Gmail export on this machine. Google's
// service is not rebuilt: this server knows one account and one refresh token, given at start.
// It hands out access tokens for that refresh token and refuses any other sign-in; with a
// token it handed out, it answers users.getProfile and keeps the drafts uploaded with
// users.drafts.create, giving back their ids. It listens on 127.0.0.1 only.
//   GmailServer.exe <account> <refresh token> [port]   (runs until it is stopped)
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GmailServer
{
    public sealed class GmailServer : IDisposable
    {
        private readonly string account;
        private readonly string refreshToken;
        private readonly HttpListener listener = new HttpListener();
        private readonly ConcurrentDictionary<string, bool> accessTokens = new ConcurrentDictionary<string, bool>();
        private int lastId;

        public GmailServer(string account, string refreshToken, int port = 0)
        {
            this.account = account;
            this.refreshToken = refreshToken;
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Address = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(Address);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>The root that the uploader's service address setting points at.</summary>
        public string Address { get; }

        /// <summary>The uploaded messages (RFC 2822 text) by message id.</summary>
        public ConcurrentDictionary<string, string> Messages { get; } = new ConcurrentDictionary<string, string>();

        public void Dispose() => listener.Close();

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception ex) { Reply(context.Response, 500, Error(500, ex.Message)); }
            }
        }

        private void Answer(HttpListenerContext context)
        {
            var request = context.Request;
            var response = context.Response;
            string path = request.Url.AbsolutePath;
            Stream input = request.Headers["Content-Encoding"] == "gzip" ? new GZipStream(request.InputStream, CompressionMode.Decompress) : request.InputStream;
            string body = new StreamReader(input, Encoding.UTF8).ReadToEnd();

            if (path == "/o/oauth2/auth")
            {
                // No interactive sign-in here: the browser goes back to the app with a refusal.
                response.Redirect(request.QueryString["redirect_uri"] + "?error=access_denied");
                response.Close();
                return;
            }
            if (path == "/token")
            {
                // Only grant_type and refresh_token are read. The client_id and client_secret,
                // which Google's token endpoint requires and checks, are ignored here.
                var form = ParseForm(body);
                form.TryGetValue("grant_type", out string grant);
                form.TryGetValue("refresh_token", out string token);
                if (grant != "refresh_token" || token != refreshToken)
                {
                    Reply(response, 400, new JObject { ["error"] = "invalid_grant", ["error_description"] = "Token has been expired or revoked." });
                    return;
                }
                string accessToken = Guid.NewGuid().ToString("N");
                // A token handed out here stays valid until the server stops, though the reply
                // says expires_in 3600, after which Google's tokens expire.
                accessTokens[accessToken] = true;
                Reply(response, 200, new JObject { ["access_token"] = accessToken, ["token_type"] = "Bearer", ["expires_in"] = 3600 });
                return;
            }

            string authorization = request.Headers["Authorization"] ?? "";
            // Only a Bearer Authorization header is read, whereas Google's APIs also take the
            // token as an access_token query parameter.
            if (!authorization.StartsWith("Bearer ") || !accessTokens.ContainsKey(authorization.Substring(7)))
            {
                Reply(response, 401, Error(401, "Request had invalid authentication credentials."));
                return;
            }
            string user = "/gmail/v1/users/";
            if (!path.StartsWith(user))
            {
                Reply(response, 404, Error(404, "Not Found"));
                return;
            }
            string[] parts = path.Substring(user.Length).Split('/');
            if (parts.Length != 2 || (parts[0] != "me" && parts[0] != account))
            {
                Reply(response, 404, Error(404, "Not Found"));
                return;
            }
            if (parts[1] == "profile" && request.HttpMethod == "GET")
            {
                // Gmail's profile also carries threadsTotal and historyId. Here messagesTotal
                // counts only the drafts uploaded to this server.
                Reply(response, 200, new JObject { ["emailAddress"] = account, ["messagesTotal"] = Messages.Count });
            }
            else if (parts[1] == "drafts" && request.HttpMethod == "POST")
            {
                string raw = (string)JObject.Parse(body)["message"]?["raw"];
                if (string.IsNullOrEmpty(raw))
                {
                    Reply(response, 400, Error(400, "Invalid draft"));
                    return;
                }
                string mime = Encoding.UTF8.GetString(Convert.FromBase64String(FromBase64Url(raw)));
                int n = Interlocked.Increment(ref lastId);
                string messageId = n.ToString("x16");
                Messages[messageId] = mime;
                Console.WriteLine("draft " + messageId + " for " + account + ": " + mime.Length + " characters");
                Reply(response, 200, new JObject
                {
                    ["id"] = "r" + n,
                    ["message"] = new JObject { ["id"] = messageId, ["threadId"] = messageId, ["labelIds"] = new JArray("DRAFT") }
                });
            }
            else
            {
                Reply(response, 404, Error(404, "Not Found"));
            }
        }

        private static string FromBase64Url(string s)
        {
            s = s.Replace('-', '+').Replace('_', '/');
            return s.PadRight(s.Length + (4 - s.Length % 4) % 4, '=');
        }

        private static Dictionary<string, string> ParseForm(string body)
        {
            var values = new Dictionary<string, string>();
            foreach (string pair in body.Split('&'))
            {
                int eq = pair.IndexOf('=');
                if (eq > 0) values[Uri.UnescapeDataString(pair.Substring(0, eq))] = Uri.UnescapeDataString(pair.Substring(eq + 1).Replace('+', ' '));
            }
            return values;
        }

        private static JObject Error(int code, string message) =>
            new JObject { ["error"] = new JObject { ["code"] = code, ["message"] = message } };

        private static void Reply(HttpListenerResponse response, int status, JObject json)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(json.ToString(Formatting.None));
            response.StatusCode = status;
            response.ContentType = "application/json; charset=UTF-8";
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        public static void Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("GmailServer.exe <account> <refresh token> [port]");
                return;
            }
            using (var server = new GmailServer(args[0], args[1], args.Length > 2 ? int.Parse(args[2]) : 0))
            {
                Console.WriteLine("Gmail stand-in for " + args[0] + " at " + server.Address);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
