// Stand-in for the editor's (002_GarroVo) web services, for its tests and for trying it on this
// machine: the cloud file store, the stock photo search, and the files and version that the
// template and update checks ask for. The services are not rebuilt: this server keeps its data in
// one folder and answers at the paths that the editor builds on its BackendUrl setting (the parts
// of the addresses that the editor hides are empty in this build). It listens on 127.0.0.1 only.
//   POST cloud/list                  the stored newsletters, as JSON (data: one entry each)
//   POST cloud/upload                form fields file_name, pc_name, user_name, machine_guid,
//                                    command (1 new, 2 overwrite id), file and preview (base64)
//   POST cloud/delete                form field id
//   GET  cloud/file/<id>, cloud/preview/<id>   a stored newsletter, its preview
//   GET  stock/search/photos?query=&page=&per_page=   the images of <folder>/stock whose file
//                                    name holds the query's words, in Unsplash's JSON; the same
//        stock/pixabay?q=, stock/pexels/search?query=, stock/giphy/search?q=&offset=&limit=
//                                    in Pixabay's, Pexels' and Giphy's
//   GET  stock/photos/<name>[?w=]    an image of <folder>/stock, scaled to the width w
//   GET  crc/, index/                the SHA-1 of <folder>/files/index.xml, the file itself
//   GET  <n><version>                the version in <folder>/files/version.txt (update check)
//   GET  <path>                      any other file under <folder>/files (template, library, help)
//   GarroVoServer.exe <folder> [port]   (runs until it is stopped)
using System;
using System.Collections.Concurrent;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GarroVoServer
{
    public sealed class GarroVoServer : IDisposable
    {
        private static readonly string[] ImageExtensions = { ".png", ".jpg", ".jpeg", ".gif", ".bmp" };
        private readonly string folder;
        private readonly HttpListener listener = new HttpListener();
        private readonly ConcurrentDictionary<int, CloudFile> cloud = new ConcurrentDictionary<int, CloudFile>();
        private int lastId;

        private sealed class CloudFile
        {
            public JObject Info;
            public byte[] File;
            public byte[] Preview;
        }

        public GarroVoServer(string folder, int port = 0)
        {
            this.folder = Path.GetFullPath(folder);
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

        /// <summary>The root that the editor's BackendUrl setting points at.</summary>
        public string Address { get; }

        public void Dispose() => listener.Close();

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
            string path = Uri.UnescapeDataString(request.Url.AbsolutePath.Trim('/'));
            string[] parts = path.Split('/');
            NameValueCollection form = new NameValueCollection();
            if (request.HttpMethod == "POST")
            {
                using (var reader = new StreamReader(request.InputStream, Encoding.UTF8)) form = HttpUtility.ParseQueryString(reader.ReadToEnd());
            }

            if (request.HttpMethod == "POST" && path == "cloud/list")
            {
                var list = new JArray(cloud.OrderBy(f => f.Key).Select(f => f.Value.Info));
                Reply(context.Response, 200, new JObject { ["status"] = "ok", ["message"] = "", ["data"] = list });
            }
            else if (request.HttpMethod == "POST" && path == "cloud/upload")
            {
                Upload(context.Response, form);
            }
            else if (request.HttpMethod == "POST" && path == "cloud/delete")
            {
                if (!int.TryParse(form["id"], out int id) || !cloud.TryRemove(id, out _)) { Error(context.Response, 13, "No file " + form["id"]); return; }
                Reply(context.Response, 200, new JObject { ["status"] = "ok", ["deletedFile"] = "1", ["deletedThumb"] = "1", ["deletedRecord"] = "1", ["query"] = "delete" });
            }
            else if (request.HttpMethod == "GET" && parts.Length == 3 && parts[0] == "cloud" && int.TryParse(parts[2], out int fileId) && cloud.TryGetValue(fileId, out CloudFile stored) && (parts[1] == "file" || parts[1] == "preview"))
            {
                Send(context.Response, parts[1] == "file" ? stored.File : stored.Preview, "application/octet-stream");
            }
            else if (request.HttpMethod == "GET" && (path == "stock/search/photos" || path == "stock/pixabay" || path == "stock/pexels/search" || path == "stock/giphy/search"))
            {
                Search(context.Response, path, request.QueryString);
            }
            else if (request.HttpMethod == "GET" && parts.Length == 3 && parts[0] == "stock" && parts[1] == "photos" && File.Exists(StockFile(parts[2])))
            {
                SendImage(context.Response, StockFile(parts[2]), request.QueryString["w"]);
            }
            else if (request.HttpMethod == "GET" && path == "crc")
            {
                using (var sha = SHA1.Create())
                    SendText(context.Response, BitConverter.ToString(sha.ComputeHash(File.ReadAllBytes(DataFile("index.xml")))).Replace("-", "").ToLowerInvariant());
            }
            else if (request.HttpMethod == "GET" && path == "index")
            {
                Send(context.Response, File.ReadAllBytes(DataFile("index.xml")), "text/xml");
            }
            else if (request.HttpMethod == "GET" && Regex.IsMatch(path, @"^\d\d+(\.\d+)+$"))
            {
                SendText(context.Response, File.ReadAllText(DataFile("version.txt")).Trim());
            }
            else if (request.HttpMethod == "GET" && path.Length > 0 && !path.Contains("..") && File.Exists(DataFile(path)))
            {
                Send(context.Response, File.ReadAllBytes(DataFile(path)), "application/octet-stream");
            }
            else
            {
                Reply(context.Response, 404, new JObject { ["status"] = "error", ["message"] = "Not Found" });
            }
        }

        private string DataFile(string name) => Path.Combine(folder, "files", name);

        private string StockFile(string name) => Path.Combine(folder, "stock", Path.GetFileName(name));

        /// <summary>Stores a new file, or a file over the one with the id; answers with its id.</summary>
        private void Upload(HttpListenerResponse response, NameValueCollection form)
        {
            string name = form["file_name"] ?? "";
            if (name.Trim().Length == 0 || string.IsNullOrEmpty(form["file"])) { Error(response, 2, "The file name or the file is missing."); return; }
            if (name.IndexOfAny(Path.GetInvalidFileNameChars().Concat(new[] { '/', '\\', ':' }).ToArray()) >= 0) { Error(response, 6, "The file name is not allowed: " + name); return; }
            int id;
            if (form["command"] == "2")
            {
                if (!int.TryParse(form["id"], out id) || !cloud.ContainsKey(id)) { Error(response, 13, "No file " + form["id"]); return; }
            }
            else
            {
                if (cloud.Values.Any(f => string.Equals((string)f.Info["file_name"], name, StringComparison.OrdinalIgnoreCase))) { Error(response, 9, "A file of that name exists: " + name); return; }
                id = Interlocked.Increment(ref lastId);
            }
            byte[] file = Convert.FromBase64String(form["file"]);
            byte[] preview = string.IsNullOrEmpty(form["preview"]) ? new byte[0] : Convert.FromBase64String(form["preview"]);
            string now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            string created = cloud.TryGetValue(id, out CloudFile old) ? (string)old.Info["date_create"] : now;
            var info = new JObject
            {
                ["id"] = id, ["file_name"] = name, ["pc_name"] = form["pc_name"] ?? "", ["user_name"] = form["user_name"] ?? "",
                ["machine_guid"] = form["machine_guid"] ?? "", ["date_create"] = created, ["date_modify"] = now, ["command"] = 0,
                ["hash_file"] = Hash(file), ["hash_preview"] = Hash(preview), ["filesize"] = file.Length,
                ["url_file"] = Address + "cloud/file/" + id, ["url_preview"] = Address + "cloud/preview/" + id
            };
            cloud[id] = new CloudFile { Info = info, File = file, Preview = preview };
            Reply(response, 200, new JObject { ["status"] = "ok", ["message"] = id.ToString(), ["date"] = now, ["query"] = "upload" });
        }

        /// <summary>
        /// The stock images whose file names hold every word of the query, one page of them, in
        /// the answer's form of the service asked (Unsplash, Pixabay, Pexels or Giphy).
        /// </summary>
        private void Search(HttpListenerResponse response, string service, NameValueCollection query)
        {
            bool giphy = service == "stock/giphy/search";
            string[] words = (query["query"] ?? query["q"] ?? "").ToLowerInvariant().Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries);
            // A missing or unreadable per_page or limit gives 10 for every service, and no upper
            // bound is applied. Pixabay's API defaults to 20 and allows at most 200, Pexels'
            // defaults to 15 and allows at most 80, Unsplash's allows at most 30, and Giphy's
            // defaults to 25.
            int perPage = Math.Max(1, int.TryParse(query[giphy ? "limit" : "per_page"], out int n) ? n : 10);
            int skip = giphy ? (int.TryParse(query["offset"], out int o) ? Math.Max(0, o) : 0) : (Math.Max(1, int.TryParse(query["page"], out int p) ? p : 1) - 1) * perPage;
            string stock = Path.Combine(folder, "stock");
            var hits = (Directory.Exists(stock) ? Directory.GetFiles(stock) : new string[0])
                .Where(f => ImageExtensions.Contains(Path.GetExtension(f).ToLowerInvariant()))
                .Where(f => words.Length > 0 && words.All(w => Path.GetFileNameWithoutExtension(f).ToLowerInvariant().Contains(w)))
                .OrderBy(f => f, StringComparer.Ordinal).ToList();
            var results = new JArray();
            // Pixabay and Pexels ids are the hit's place in the sorted list, skip plus one for the
            // first, so an image's id changes with the query and the page. The services give each
            // image a fixed id.
            int number = skip;
            foreach (string file in hits.Skip(skip).Take(perPage))
            {
                number++;
                string url = Address + "stock/photos/" + Uri.EscapeDataString(Path.GetFileName(file));
                string name = Path.GetFileNameWithoutExtension(file);
                using (var image = Image.FromFile(file))
                {
                    // Every hit names the local user as its author and points its profile and page
                    // links at this server or at the image itself, where the services name the
                    // image's real author and page.
                    switch (service)
                    {
                        case "stock/pixabay":
                            results.Add(new JObject
                            {
                                ["id"] = number, ["imageWidth"] = image.Width, ["imageHeight"] = image.Height, ["largeImageURL"] = url,
                                ["webformatURL"] = url + "?w=400", ["fullHDURL"] = url, ["pageURL"] = url, ["user"] = Environment.UserName, ["userImageURL"] = ""
                            });
                            break;
                        case "stock/pexels/search":
                            results.Add(new JObject
                            {
                                ["id"] = number, ["width"] = image.Width, ["height"] = image.Height, ["url"] = url, ["alt"] = name,
                                ["photographer"] = Environment.UserName, ["photographer_url"] = Address, ["avg_color"] = ColorTranslator.ToHtml(Average(image)),
                                ["src"] = new JObject { ["original"] = url, ["large2x"] = url, ["large"] = url, ["medium"] = url + "?w=400", ["small"] = url + "?w=200", ["tiny"] = url + "?w=100" }
                            });
                            break;
                        case "stock/giphy/search":
                            results.Add(new JObject
                            {
                                ["type"] = "gif", ["id"] = name, ["url"] = url, ["is_sticker"] = false,
                                ["images"] = new JObject
                                {
                                    ["original"] = new JObject { ["url"] = url, ["width"] = image.Width, ["height"] = image.Height, ["frames"] = FrameCount(image) },
                                    ["original_still"] = new JObject { ["url"] = url + "?w=" + image.Width, ["width"] = image.Width, ["height"] = image.Height },
                                    ["downsized"] = new JObject { ["url"] = url }
                                },
                                ["user"] = new JObject { ["display_name"] = Environment.UserName, ["profile_url"] = Address, ["avatar_url"] = "" }
                            });
                            break;
                        default:
                            results.Add(new JObject
                            {
                                ["id"] = name, ["color"] = ColorTranslator.ToHtml(Average(image)), ["width"] = image.Width, ["height"] = image.Height,
                                ["urls"] = new JObject { ["raw"] = url, ["full"] = url, ["regular"] = url, ["small"] = url + "?w=400", ["thumb"] = url + "?w=200" },
                                ["user"] = new JObject { ["id"] = "local", ["name"] = Environment.UserName, ["links"] = new JObject { ["html"] = Address } }
                            });
                            break;
                    }
                }
            }
            JObject answer;
            switch (service)
            {
                // totalHits equals total here, whereas Pixabay caps totalHits at the number of
                // images a query may reach through the API, 500 by default.
                case "stock/pixabay": answer = new JObject { ["total"] = hits.Count, ["totalHits"] = hits.Count, ["hits"] = results }; break;
                // Pexels' answer also carries next_page and prev_page links, which are left out
                // here.
                case "stock/pexels/search": answer = new JObject { ["total_results"] = hits.Count, ["page"] = skip / perPage + 1, ["per_page"] = perPage, ["photos"] = results }; break;
                // Giphy's pagination also gives count and offset; only total_count is filled here.
                case "stock/giphy/search": answer = new JObject { ["data"] = results, ["pagination"] = new JObject { ["total_count"] = hits.Count } }; break;
                default: answer = new JObject { ["total"] = hits.Count, ["total_pages"] = (hits.Count + perPage - 1) / perPage, ["results"] = results }; break;
            }
            Reply(response, 200, answer);
        }

        private static int FrameCount(Image image) =>
            image.FrameDimensionsList.Contains(FrameDimension.Time.Guid) ? image.GetFrameCount(FrameDimension.Time) : 1;

        private static Color Average(Image image)
        {
            using (var pixel = new Bitmap(1, 1))
            {
                using (var g = Graphics.FromImage(pixel))
                {
                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
                    g.DrawImage(image, 0, 0, 1, 1);
                }
                Color c = pixel.GetPixel(0, 0);
                return Color.FromArgb(c.R, c.G, c.B);
            }
        }

        private static void SendImage(HttpListenerResponse response, string file, string width)
        {
            if (!int.TryParse(width, out int w) || w <= 0)
            {
                Send(response, File.ReadAllBytes(file), "image/" + Path.GetExtension(file).TrimStart('.'));
                return;
            }
            using (var image = Image.FromFile(file))
            using (var scaled = new Bitmap(image, w, Math.Max(1, image.Height * w / image.Width)))
            using (var stream = new MemoryStream())
            {
                scaled.Save(stream, ImageFormat.Png);
                Send(response, stream.ToArray(), "image/png");
            }
        }

        private static string Hash(byte[] data)
        {
            using (var md5 = MD5.Create()) return BitConverter.ToString(md5.ComputeHash(data)).Replace("-", "").ToLowerInvariant();
        }

        private static void Error(HttpListenerResponse response, int code, string description) =>
            Reply(response, 200, new JObject { ["status"] = "error", ["message"] = description, ["ErrorCode"] = code, ["ErrorDescription"] = description });

        private static void SendText(HttpListenerResponse response, string text) => Send(response, Encoding.UTF8.GetBytes(text), "text/plain; charset=UTF-8");

        private static void Send(HttpListenerResponse response, byte[] data, string contentType)
        {
            response.StatusCode = 200;
            response.ContentType = contentType;
            response.ContentLength64 = data.Length;
            response.OutputStream.Write(data, 0, data.Length);
            response.Close();
        }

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
            if (args.Length < 1)
            {
                Console.WriteLine("GarroVoServer.exe <folder> [port]");
                return;
            }
            using (var server = new GarroVoServer(args[0], args.Length > 1 ? int.Parse(args[1]) : 0))
            {
                Console.WriteLine("GarroVo services stand-in for " + args[0] + " at " + server.Address);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
