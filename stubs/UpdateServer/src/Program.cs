// Stand-in for the maker's version-check and survey servers that the report designer (011) calls
// at http://update.example/ver/?v=<version> and http://survey.example/enq/. A run points those
// names at this machine (hosts file) and starts this server:
//   UpdateServer.exe [port=80] [latest version=1.0.0.0]
// GET /ver/ answers the latest version; POST /enq/ appends the survey answers to enquete.log.
using System;
using System.IO;
using System.Net;
using System.Text;

namespace UpdateServer
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 80;
            string latest = args.Length > 1 ? args[1] : "1.0.0.0";
            var listener = new HttpListener();
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            Console.WriteLine("listening on port " + port + ", latest version " + latest);
            while (true)
            {
                var ctx = listener.GetContext();
                string answer;
                var path = ctx.Request.Url.AbsolutePath;
                if (path.StartsWith("/ver/"))
                {
                    Console.WriteLine("version check from " + ctx.Request.QueryString["v"]);
                    answer = latest;
                }
                else if (path.StartsWith("/enq/") && ctx.Request.HttpMethod == "POST")
                {
                    using (var r = new StreamReader(ctx.Request.InputStream, Encoding.ASCII))
                        File.AppendAllText("enquete.log", DateTime.Now.ToString("s") + " " + r.ReadToEnd() + Environment.NewLine);
                    answer = "OK";
                }
                else
                {
                    ctx.Response.StatusCode = 404;
                    answer = "not found";
                }
                var bytes = Encoding.UTF8.GetBytes(answer);
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }
    }
}
