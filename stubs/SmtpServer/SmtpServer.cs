// Local stand-in for the mail server that the editor's e-mail export (ExportForm, WorkingMode.Email)
// hands its message to. A mail server is not rebuilt: this one speaks the plain SMTP that
// System.Net.Mail's SmtpClient uses (no TLS, no sign-in), listens on 127.0.0.1 only, and keeps
// each message it is given as it came (Messages); with a folder it also writes each to a .eml file.
//   SmtpServer.exe <port> [folder]   (runs until it is stopped; the editor's setting SmtpServer
//   is then "127.0.0.1:<port>")
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SmtpServer
{
    public sealed class SmtpServer : IDisposable
    {
        private readonly TcpListener listener;
        private readonly string folder;

        /// <summary>The messages received, in order, each as its raw MIME text.</summary>
        public BlockingCollection<string> Messages { get; } = new BlockingCollection<string>();

        public SmtpServer(int port = 0, string folder = null)
        {
            this.folder = folder;
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        public int Port => ((IPEndPoint)listener.LocalEndpoint).Port;

        private void Accept()
        {
            try
            {
                while (true)
                {
                    var client = listener.AcceptTcpClient();
                    new Thread(() => Serve(client)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
            using (var reader = new StreamReader(stream, Encoding.ASCII))
            using (var writer = new StreamWriter(stream, Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true })
            {
                writer.WriteLine("220 127.0.0.1 SMTP stand-in");
                bool from = false, to = false;
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    // Only the first word is looked at, so MAIL and RCPT take any argument:
                    // addresses are neither parsed nor checked, whereas an SMTP server answers a
                    // malformed one with a 5xx reply.
                    string verb = line.Split(' ')[0].ToUpperInvariant();
                    switch (verb)
                    {
                        case "EHLO":
                        case "HELO":
                            // The reply is a single 250 line that names no extension, so no
                            // STARTTLS, AUTH or SIZE is offered to the client.
                            writer.WriteLine("250 127.0.0.1");
                            break;
                        case "MAIL":
                            from = true; to = false;
                            writer.WriteLine("250 OK");
                            break;
                        case "RCPT":
                            if (!from) { writer.WriteLine("503 MAIL first"); break; }
                            to = true;
                            writer.WriteLine("250 OK");
                            break;
                        case "DATA":
                            if (!to) { writer.WriteLine("503 RCPT first"); break; }
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                            var data = new StringBuilder();
                            while ((line = reader.ReadLine()) != null && line != ".")
                                data.Append(line.StartsWith("..") ? line.Substring(1) : line).Append("\r\n");
                            // The message is kept exactly as received, without the Received trace
                            // header that RFC 5321 has a receiving server prepend.
                            Keep(data.ToString());
                            from = to = false;
                            writer.WriteLine("250 OK queued");
                            break;
                        case "RSET":
                            from = to = false;
                            writer.WriteLine("250 OK");
                            break;
                        case "NOOP":
                            writer.WriteLine("250 OK");
                            break;
                        case "QUIT":
                            writer.WriteLine("221 Bye");
                            return;
                        default:
                            writer.WriteLine("502 Command not implemented");
                            break;
                    }
                }
            }
        }

        private void Keep(string message)
        {
            if (folder != null) File.WriteAllText(Path.Combine(folder, Guid.NewGuid().ToString("N") + ".eml"), message);
            Messages.Add(message);
        }

        public void Dispose()
        {
            listener.Stop();
        }

        public static void Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.WriteLine("SmtpServer.exe <port> [folder]");
                return;
            }
            using (var server = new SmtpServer(int.Parse(args[0]), args.Length > 1 ? args[1] : null))
            {
                Console.WriteLine("SMTP stand-in at 127.0.0.1:" + server.Port);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
