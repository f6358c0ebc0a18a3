/*
 * Test fixture for the web site: it copies the built site into a fresh temp folder, adds two users
 * to that copy's SQLite membership database, sets the SignInUser app setting in Web.config and
 * starts serve.sh on a free loopback port. The constructor waits until both that port and the next
 * accept connections, Get then sends requests to the port, and Dispose stops the server and
 * deletes the folder. Each instance has its own folder and port, so tests share no database.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Xml.Linq;

namespace Web.Tests
{
    /// <summary>
    /// A copy of the built site (src/Web) with its own database holding zendelor and hanako,
    /// signed in as the given user by the sign-in stand-in, served by src/Web/serve.sh on a free
    /// loopback port.
    /// </summary>
    public sealed class Site : IDisposable
    {
        static readonly string Root = FindRoot();
        readonly string folder = Path.Combine(Path.GetTempPath(), "todo-site-" + Guid.NewGuid().ToString("N"));
        readonly Process server;
        readonly int port = FreePort();

        public Site(string signInUser)
        {
            Copy(Path.Combine(Root, "src", "Web"), folder);
            string database = Path.Combine(folder, "App_Data", "Membership.sqlite");
            foreach (string user in new[] { "zendelor", "hanako" })
            {
                // One row per user goes in through the sqlite3 command line, with values in the
                // table's column order and a random 16-byte id.
                Run("sqlite3", database + " \"INSERT INTO Users VALUES (randomblob(16), '" + user + "', '/', '" + user + "@example.com', NULL, 'secret', NULL, NULL, 1, datetime('now'), datetime('now'), datetime('now'), datetime('now'), 0, datetime('now'), 0, datetime('now'), 0, datetime('now'));\"");
            }
            string config = Path.Combine(folder, "Web.config");
            var web = XDocument.Load(config);
            web.Descendants("add").Single(e => (string)e.Attribute("key") == "SignInUser").SetAttributeValue("value", signInUser);
            web.Save(config);
            server = Process.Start(new ProcessStartInfo("bash", Path.Combine(Root, "src", "Web", "serve.sh") + " " + port + " " + folder) { UseShellExecute = false });
            // Waits up to 600 × 100 ms, 60 seconds, for both ports; if they never answer, the
            // constructor returns anyway.
            for (int i = 0; i < 600 && !(Listening(port) && Listening(port + 1)); i++) Thread.Sleep(100);
        }

        /// <summary>The status code and body of a GET of the path.</summary>
        public Tuple<int, string> Get(string path)
        {
            var request = (HttpWebRequest)WebRequest.Create("http://127.0.0.1:" + port + path);
            // Each request may take up to 120 seconds.
            request.Timeout = 120000;
            try
            {
                using (var response = (HttpWebResponse)request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    return Tuple.Create((int)response.StatusCode, reader.ReadToEnd());
            }
            catch (WebException e) when (e.Response != null)
            {
                // An error status such as 404 comes back with an empty body; an exception without
                // a response, as on a timeout, is not caught.
                return Tuple.Create((int)((HttpWebResponse)e.Response).StatusCode, "");
            }
        }

        static string FindRoot()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "ToDo.sln"))) dir = Path.GetDirectoryName(dir.TrimEnd('/'));
            return dir;
        }

        static int FreePort()
        {
            for (;;)
            {
                // Port 0 lets the system pick a free port, which is read and freed again for
                // serve.sh to take.
                var listener = new TcpListener(IPAddress.Loopback, 0);
                listener.Start();
                int port = ((IPEndPoint)listener.LocalEndpoint).Port;
                listener.Stop();
                // A port below 65535 leaves room for the next port; otherwise another port is
                // drawn.
                if (port < 65535 && !Listening(port + 1)) return port;     // serve.sh also takes port + 1
            }
        }

        static bool Listening(int port)
        {
            try
            {
                // A successful connect means something is listening; a refused connect raises
                // SocketException.
                using (var client = new TcpClient()) { client.Connect(IPAddress.Loopback, port); return true; }
            }
            catch (SocketException)
            {
                return false;
            }
        }

        static void Copy(string from, string to)
        {
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from)) File.Copy(file, Path.Combine(to, Path.GetFileName(file)));
            // obj folders are skipped at every level.
            foreach (string dir in Directory.GetDirectories(from).Where(d => Path.GetFileName(d) != "obj"))
                Copy(dir, Path.Combine(to, Path.GetFileName(dir)));
        }

        static void Run(string file, string arguments)
        {
            using (var process = Process.Start(new ProcessStartInfo(file, arguments) { UseShellExecute = false }))
                process.WaitForExit();
        }

        public void Dispose()
        {
            // SIGTERM asks serve.sh to stop; up to 10 seconds are allowed before the folder is
            // deleted.
            Run("kill", "-TERM " + server.Id);
            server.WaitForExit(10000);
            Directory.Delete(folder, true);
        }
    }
}
