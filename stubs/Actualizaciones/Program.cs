// Update-server stand-in (see README, "Stand-ins"): stands in for the update server that
// "Verificar Actualizaciones" (MDIContabilidad) asks for http://<server>/sistema/ and
// http://<server>/sistema/Contabilidad.rar. It serves one folder under the URL path /<folder name>/
// and answers both proxy-style requests ("GET http://host/path HTTP/1.1", what the program sends
// when http_proxy points here) and plain ones: a directory gets 200 and a plain listing, a file
// its bytes with their length, anything else 404.
//   Actualizaciones [port] [folder]     port: 8089; folder: sistema/ beside this project
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;

namespace ActualizacionesStandIn
{
    public static class Program
    {
        static string root;
        static string prefix;

        public static int Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8089;
            string folder = args.Length > 1 ? args[1]
                : Path.Combine(AppContext.BaseDirectory, "..", "..", "sistema");
            root = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar);
            if (!Directory.Exists(root))
            {
                Console.Error.WriteLine("Actualizaciones: folder not found: " + root);
                return 1;
            }
            prefix = "/" + Path.GetFileName(root) + "/";
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("Actualizaciones: serving " + root + " as " + prefix + " on 127.0.0.1:" + port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                Task.Run(() => Serve(client));
            }
        }

        static void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                try
                {
                    var reader = new StreamReader(stream, Encoding.ASCII, false, 1, true);
                    string requestLine = reader.ReadLine();
                    if (string.IsNullOrEmpty(requestLine)) return;
                    while (!string.IsNullOrEmpty(reader.ReadLine())) { }
                    string[] parts = requestLine.Split(' ');
                    string method = parts[0];
                    string target = parts.Length > 1 ? parts[1] : "/";
                    // proxy-style: the whole URL; plain: the path alone
                    string path = Uri.TryCreate(target, UriKind.Absolute, out Uri uri) && uri.Scheme.StartsWith("http")
                        ? uri.AbsolutePath : target.Split('?')[0];
                    path = Uri.UnescapeDataString(path);
                    int status = Answer(method, path, out byte[] body, out string file);
                    Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + method + " " + target + " " + status);
                    var head = new StringBuilder();
                    head.Append("HTTP/1.1 ").Append(status).Append(status == 200 ? " OK" : status == 404 ? " Not Found" : " Method Not Allowed").Append("\r\n");
                    head.Append("Content-Type: ").Append(file != null ? "application/octet-stream" : "text/plain; charset=utf-8").Append("\r\n");
                    long length = file != null ? new FileInfo(file).Length : body.Length;
                    head.Append("Content-Length: ").Append(length).Append("\r\n");
                    head.Append("Connection: close\r\n\r\n");
                    byte[] headBytes = Encoding.ASCII.GetBytes(head.ToString());
                    stream.Write(headBytes, 0, headBytes.Length);
                    if (method == "HEAD") return;
                    if (file != null)
                        using (FileStream fs = File.OpenRead(file)) fs.CopyTo(stream);
                    else
                        stream.Write(body, 0, body.Length);
                }
                catch (Exception ex) when (ex is IOException || ex is SocketException)
                {
                    Console.WriteLine("Actualizaciones: connection ended: " + ex.Message);
                }
            }
        }

        // status for the path; a file to send, or a body
        static int Answer(string method, string path, out byte[] body, out string file)
        {
            file = null;
            body = Encoding.UTF8.GetBytes("Not Found\n");
            if (method != "GET" && method != "HEAD")
            {
                body = Encoding.UTF8.GetBytes("Method Not Allowed\n");
                return 405;
            }
            if (path + "/" == prefix) path = prefix;
            if (!path.StartsWith(prefix)) return 404;
            string local = Path.GetFullPath(Path.Combine(root, path.Substring(prefix.Length)));
            if (local != root && !local.StartsWith(root + Path.DirectorySeparatorChar)) return 404;
            if (Directory.Exists(local))
            {
                var names = new DirectoryInfo(local).GetFileSystemInfos()
                    .Select(i => i.Name + (i is DirectoryInfo ? "/" : "")).OrderBy(n => n, StringComparer.Ordinal);
                body = Encoding.UTF8.GetBytes(string.Join("\n", names) + "\n");
                return 200;
            }
            if (File.Exists(local))
            {
                file = local;
                return 200;
            }
            return 404;
        }
    }
}
