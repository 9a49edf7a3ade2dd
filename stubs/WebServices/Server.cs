// Stand-in for the two servers the add-in calls, on 127.0.0.1 and a given port.
// Licence API: license/validateInExecution refuses every key ("false"); tool-usage and
// license/updateUsage/{key} are accepted. Update API: /api/v1/tools/valnero-tools/latest describes
// the newest version of a releases folder (one folder per version holding its installer file and
// an optional notes.txt) and /download/{version}/{file} serves that file.
// Usage: WebServices.exe <port> <releases folder>
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

namespace WebServices
{
    public class Server : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _releases;

        public Server(int port, string releases)
        {
            _releases = Path.GetFullPath(releases);
            BaseUrl = $"http://127.0.0.1:{port}/";
            _listener.Prefixes.Add(BaseUrl);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public string BaseUrl { get; }

        public static void Main(string[] args)
        {
            using (var server = new Server(int.Parse(args[0]), args[1]))
            {
                Console.WriteLine("Listening on " + server.BaseUrl);
                Thread.Sleep(Timeout.Infinite);
            }
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                try { Handle(context); }
                catch (Exception ex) { Reply(context, 500, ex.Message, "text/plain"); }
            }
        }

        private void Handle(HttpListenerContext context)
        {
            var path = context.Request.Url.AbsolutePath;
            if (path.EndsWith("/license/validateInExecution"))
                Reply(context, 200, "false", "application/json");
            else if (path.EndsWith("/tool-usage") || path.Contains("/license/updateUsage/"))
                Reply(context, 200, "", "text/plain");
            else if (path == "/api/v1/tools/valnero-tools/latest")
                Reply(context, 200, Latest().ToString(), "application/json");
            else if (path.StartsWith("/download/") && Release(path.Substring("/download/".Length)) is string file)
            {
                var bytes = File.ReadAllBytes(file);
                context.Response.ContentType = "application/octet-stream";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
            else Reply(context, 404, "Not found", "text/plain");
        }

        private JObject Latest()
        {
            var newest = Directory.Exists(_releases)
                ? Directory.GetDirectories(_releases).Select(Path.GetFileName).Where(v => Version.TryParse(v, out _))
                    .OrderByDescending(Version.Parse).FirstOrDefault(v => Installer(v) != null)
                : null;
            if (newest == null) return new JObject { ["available"] = false };
            var installer = Installer(newest);
            var notes = Path.Combine(_releases, newest, "notes.txt");
            using (var sha = SHA256.Create())
            using (var stream = File.OpenRead(installer))
                return new JObject
                {
                    ["available"] = true,
                    ["version"] = newest,
                    ["sha256"] = BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", "").ToLowerInvariant(),
                    ["file"] = Path.GetFileName(installer),
                    ["download_url"] = $"{BaseUrl}download/{newest}/{Uri.EscapeDataString(Path.GetFileName(installer))}",
                    ["notes"] = File.Exists(notes) ? File.ReadAllText(notes) : null
                };
        }

        private string Installer(string version) =>
            Directory.GetFiles(Path.Combine(_releases, version)).Where(f => Path.GetFileName(f) != "notes.txt").OrderBy(f => f).FirstOrDefault();

        // The file {version}/{file} of the releases folder, or null.
        private string Release(string relative)
        {
            var parts = Uri.UnescapeDataString(relative).Split('/');
            if (parts.Length != 2 || parts.Any(p => p.Length == 0 || p == "." || p == "..")) return null;
            var file = Path.Combine(_releases, parts[0], parts[1]);
            return File.Exists(file) ? file : null;
        }

        private static void Reply(HttpListenerContext context, int status, string body, string type)
        {
            var bytes = Encoding.UTF8.GetBytes(body);
            context.Response.StatusCode = status;
            context.Response.ContentType = type;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        public void Dispose() => _listener.Close();
    }
}
