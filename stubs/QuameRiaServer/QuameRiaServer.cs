// Stand-in for the eQuameRia e-mail service that 005_quameriaext's export wizard talks to, for its
// tests and for trying the wizard on this machine. The service is not rebuilt: this server knows
// one account (user name and password, given at start) and keeps in memory the campaigns and
// images it is sent. It answers the calls the wizard makes, at the paths the wizard builds on its
// EndPointAPI setting (the parts of them that the wizard hides are empty in this build):
//   GET  /<user><password>                          the campaigns and autoresponders, as JSON
//   POST /campaigns/<user>/instances/<password>     multipart: an image, answered with its URL;
//                                                   JSON: a new campaign, answered with its id
//   POST /campaigns/<id>/latest/<user>/instances/<password>/revisions   JSON: a campaign's update
//   GET  /images/<name>                             an uploaded image
// Any other account is refused (401). It listens on 127.0.0.1 only.
//   QuameRiaServer.exe <user> <password> [port] [campaign name ...]   (runs until it is stopped)
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace QuameRiaServer
{
    public sealed class QuameRiaServer : IDisposable
    {
        private readonly string user;
        private readonly string password;
        private readonly HttpListener listener = new HttpListener();
        private int lastId;

        public QuameRiaServer(string user, string password, int port = 0)
        {
            this.user = user;
            this.password = password;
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

        /// <summary>The root that the add-in's EndPointAPI setting points at.</summary>
        public string Address { get; }

        /// <summary>The campaigns and autoresponders by id: their fields as last sent.</summary>
        public ConcurrentDictionary<string, JObject> Campaigns { get; } = new ConcurrentDictionary<string, JObject>();

        /// <summary>The uploaded images by the URL given back for them.</summary>
        public ConcurrentDictionary<string, byte[]> Images { get; } = new ConcurrentDictionary<string, byte[]>();

        /// <summary>Adds a campaign as if the account's owner had made it on the service.</summary>
        public string AddCampaign(string name) => Store(null, new JObject { ["name"] = name });

        public void Dispose() => listener.Close();

        private string Store(string id, JObject fields)
        {
            id = id ?? Interlocked.Increment(ref lastId).ToString();
            fields["id"] = id;
            Campaigns[id] = fields;
            return id;
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception ex) { Reply(context.Response, 500, new JObject { ["status"] = "error", ["message"] = ex.Message }); }
            }
        }

        private void Answer(HttpListenerContext context)
        {
            var request = context.Request;
            string[] parts = request.Url.AbsolutePath.Trim('/').Split('/').Select(Uri.UnescapeDataString).ToArray();
            byte[] body;
            using (var buffer = new MemoryStream()) { request.InputStream.CopyTo(buffer); body = buffer.ToArray(); }

            if (request.HttpMethod == "GET" && parts.Length == 2 && parts[0] == "images" && Images.TryGetValue(Address + "images/" + parts[1], out byte[] image))
            {
                context.Response.ContentLength64 = image.Length;
                context.Response.OutputStream.Write(image, 0, image.Length);
                context.Response.Close();
            }
            else if (request.HttpMethod == "GET" && parts.Length == 1)
            {
                if (parts[0] != user + password) { Refuse(context.Response); return; }
                var list = new JArray(Campaigns.Values.OrderBy(c => int.Parse((string)c["id"])).Select(c => new JObject
                {
                    ["id"] = c["id"], ["name"] = c["name"], ["new_dd"] = 0, ["image_url"] = ""
                }));
                Reply(context.Response, 200, list);
            }
            else if (request.HttpMethod == "POST" && parts.Length == 4 && parts[0] == "campaigns" && parts[2] == "instances")
            {
                if (parts[1] != user || parts[3] != password) { Refuse(context.Response); return; }
                if ((request.ContentType ?? "").StartsWith("multipart/form-data"))
                {
                    byte[] file = FilePart(body, request.ContentType.Substring(request.ContentType.IndexOf("boundary=") + 9));
                    if (file == null) { Reply(context.Response, 400, new JObject { ["status"] = "error", ["message"] = "No file part" }); return; }
                    string url = Address + "images/" + Interlocked.Increment(ref lastId) + Path.GetExtension(FileName(body));
                    Images[url] = file;
                    Reply(context.Response, 200, new JObject { ["status"] = "ok", ["url"] = url });
                }
                else
                {
                    var instance = (JObject)JObject.Parse(Encoding.UTF8.GetString(body))["instance_in"];
                    Reply(context.Response, 200, new JObject { ["status"] = "OK", ["id"] = Store(null, instance), ["message"] = "" });
                }
            }
            else if (request.HttpMethod == "POST" && parts.Length == 7 && parts[0] == "campaigns" && parts[2] == "latest" && parts[6] == "revisions")
            {
                if (parts[3] != user || parts[5] != password) { Refuse(context.Response); return; }
                if (!Campaigns.ContainsKey(parts[1]))
                {
                    Reply(context.Response, 200, new JObject { ["status"] = "error", ["message"] = "No campaign " + parts[1] });
                    return;
                }
                var instance = (JObject)JObject.Parse(Encoding.UTF8.GetString(body))["instance_in"];
                Reply(context.Response, 200, new JObject { ["status"] = "OK", ["id"] = Store(parts[1], instance), ["message"] = "" });
            }
            else
            {
                Reply(context.Response, 404, new JObject { ["status"] = "error", ["message"] = "Not Found" });
            }
        }

        private static string FileName(byte[] body)
        {
            string text = Encoding.UTF8.GetString(body, 0, Math.Min(body.Length, 2048));
            int start = text.IndexOf("filename=\"") + 10;
            return text.Substring(start, text.IndexOf('"', start) - start);
        }

        /// <summary>
        /// The file's bytes: from after the part's headers to the closing boundary; null when the
        /// body opens no part (a part starts after a "--boundary" line).
        /// </summary>
        private static byte[] FilePart(byte[] body, string boundary)
        {
            int open = IndexOf(body, Encoding.ASCII.GetBytes("--" + boundary + "\r\n"), 0);
            if (open < 0) return null;
            int start = IndexOf(body, Encoding.ASCII.GetBytes("\r\n\r\n"), open) + 4;
            byte[] close = Encoding.ASCII.GetBytes("\r\n--" + boundary);
            int end = start, next;
            while ((next = IndexOf(body, close, end + 1)) >= 0) end = next;
            return body.Skip(start).Take(end - start).ToArray();
        }

        private static int IndexOf(byte[] data, byte[] find, int from)
        {
            for (int i = from; i <= data.Length - find.Length; i++)
            {
                int j = 0;
                while (j < find.Length && data[i + j] == find[j]) j++;
                if (j == find.Length) return i;
            }
            return -1;
        }

        private static void Refuse(HttpListenerResponse response) =>
            Reply(response, 401, new JObject { ["status"] = "error", ["message"] = "Wrong user name or password" });

        private static void Reply(HttpListenerResponse response, int status, JToken json)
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
                Console.WriteLine("QuameRiaServer.exe <user> <password> [port] [campaign name ...]");
                return;
            }
            using (var server = new QuameRiaServer(args[0], args[1], args.Length > 2 ? int.Parse(args[2]) : 0))
            {
                foreach (string name in args.Skip(3)) server.AddCampaign(name);
                Console.WriteLine("eQuameRia stand-in for " + args[0] + " at " + server.Address);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
