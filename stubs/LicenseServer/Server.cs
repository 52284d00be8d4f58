// Stand-in for the vendor's licence web server (PWNetzwerklizenz/Activate.aspx). It holds no
// licences, so it refuses every request: "return;false;<reason>" to a return (ISRETURN=1) and
// "activate;false;<reason>" to a request for a floating licence. It listens on 127.0.0.1 and
// points the setting the clients read (HKCU\Software\PWNetzlizenz\misc, value serverip) at itself.
using System;
using System.Net;
using System.Text;
using System.Threading;
using Microsoft.Win32;

namespace LicenseServer
{
    public class Server : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();

        public Server(int port)
        {
            Address = "127.0.0.1:" + port;
            listener.Prefixes.Add("http://" + Address + "/");
        }

        public string Address { get; }

        public int Requests { get; private set; }

        public static string Answer(string isReturn, string englishErrors)
        {
            bool english = string.Equals(englishErrors, "true", StringComparison.OrdinalIgnoreCase);
            if (isReturn == "1")
                return "return;false;" + (english ? "Error: This license is not known to the license server." : "Fehler: Diese Lizenz ist dem Lizenzserver nicht bekannt.");
            return "activate;false;" + (english ? "Error: No free network license available on the license server." : "Fehler: Keine freie Netzwerklizenz auf dem Lizenzserver verfügbar.");
        }

        public void Dispose()
        {
            listener.Close();
        }

        public static void Main(string[] args)
        {
            int port = args.Length > 1 && args[0] == "--port" ? int.Parse(args[1]) : 8087;
            using (var server = new Server(port))
            {
                server.Start();
                Console.WriteLine("License server stand-in on " + server.Address + " (serverip set); Ctrl+C ends it.");
                Thread.Sleep(Timeout.Infinite);
            }
        }

        public void Start()
        {
            using (var misc = Registry.CurrentUser.CreateSubKey(@"Software\PWNetzlizenz\misc"))
                misc.SetValue("serverip", Address);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                Requests++;
                var query = context.Request.QueryString;
                byte[] body = Encoding.UTF8.GetBytes(Answer(query["ISRETURN"], query["EnglishErrors"]));
                context.Response.ContentType = "text/plain; charset=utf-8";
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }
    }
}
