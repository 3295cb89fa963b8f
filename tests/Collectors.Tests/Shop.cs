using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Inf_Collecting;
using Sy.Data;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Collectors.Tests
{
    /// <summary>
    /// Serves held pages (files under Pages/) from an HttpListener on 127.0.0.1 in place of a shop's
    /// site: requests of the collectors for http(s)://host/... are sent here, path and query kept.
    /// A path without a page gets 404.
    /// </summary>
    sealed class ShopSite : IDisposable
    {
        static readonly Dictionary<string, ShopSite> Sites = new Dictionary<string, ShopSite>();

        readonly HttpListener Listener = new HttpListener();
        readonly Dictionary<string, string> Pages;
        readonly string Host;
        public readonly string Root;
        /// <summary>The path and query of each request, in order.</summary>
        public readonly List<string> Requests = new List<string>();
        /// <summary>The body of each request that has one (a POST), in order.</summary>
        public readonly List<string> Bodies = new List<string>();

        /// <param name="pages">path → file name under Pages/</param>
        public ShopSite(string host, params (string path, string file)[] pages)
        {
            Host = host;
            Pages = pages.ToDictionary(p => p.path, p => p.file);
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Root = string.Format("http://127.0.0.1:{0}/", port);
            Listener.Prefixes.Add(Root);
            Listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
            lock (Sites)
            {
                if (!Sites.ContainsKey(host))
                {
                    WebRequest.RegisterPrefix("https://" + host + "/", Redirect.Instance);
                    WebRequest.RegisterPrefix("http://" + host + "/", Redirect.Instance);
                }
                Sites[host] = this;
            }
        }

        void Serve()
        {
            while (Listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = Listener.GetContext(); } catch (Exception) { return; }
                lock (Requests) Requests.Add(ctx.Request.Url.PathAndQuery);
                if (ctx.Request.HasEntityBody)
                    using (var reader = new StreamReader(ctx.Request.InputStream))
                        lock (Bodies) Bodies.Add(reader.ReadToEnd());
                string file;
                if (Pages.TryGetValue(ctx.Request.Url.AbsolutePath, out file))
                {
                    var body = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pages", file));
                    ctx.Response.ContentType = "text/html; charset=utf-8";
                    ctx.Response.ContentLength64 = body.Length;
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                }
                else
                {
                    ctx.Response.StatusCode = 404;
                }
                ctx.Response.Close();
            }
        }

        public void Dispose()
        {
            lock (Sites) Sites.Remove(Host);
            Listener.Close();
        }

        /// <summary>Sends a request for a shop's host to the ShopSite that stands in for it.</summary>
        sealed class Redirect : IWebRequestCreate
        {
            public static readonly Redirect Instance = new Redirect();
            public WebRequest Create(Uri uri)
            {
                ShopSite site;
                lock (Sites) Sites.TryGetValue(uri.Host, out site);
                if (site == null) throw new WebException("No held site for " + uri.Host, WebExceptionStatus.NameResolutionFailure);
                return WebRequest.Create(site.Root + uri.PathAndQuery.TrimStart('/'));
            }
        }
    }

    /// <summary>
    /// A new SQLite database in a temporary file, set as Abs_SQL.Default, with the tables of the
    /// tasks and of every registered platform (Platforms.CreateSQL).
    /// </summary>
    sealed class TestDatabase : IDisposable
    {
        readonly string FilePath = Path.Combine(Path.GetTempPath(), "collectors_" + Guid.NewGuid().ToString("N") + ".db");

        public TestDatabase()
        {
            Abs_SQL.Default = new SQLite(() => SqlObject<Model_Task>.GetCreateSQL() + Platforms.Instance.CreateSQL, FilePath);
        }

        public void Dispose()
        {
            try { File.Delete(FilePath); } catch (IOException) { }
        }
    }

    static class Shop
    {
        /// <summary>Registers the platform as the program does, once per test run.</summary>
        public static void Register(IAdapter adapter, INF_Collecte collecte)
        {
            lock (Platforms.Instance)
            {
                if (!Platforms.Instance.GetPlatformItems().Cast<PlatformRegInfo>().Any(r => r.Collecte.Platform == collecte.Platform))
                    Platforms.Instance.Reg(adapter, collecte);
            }
        }

        /// <summary>
        /// The list stage of the program's collect routine for a task: its adapter clears the
        /// task's products and collects its list pages. Returns the progress values reported.
        /// </summary>
        public static List<string> CollectListPages(Model_Task task, List<string> log)
        {
            var progress = new List<string>();
            task.Adapter.Clear();
            Assert.True(task.Adapter.DealListPage((p, isState) => progress.Add(p), log.Add, null));
            return progress;
        }

        /// <summary>
        /// The detail stage of the program's collect routine (for a task not being resumed): the
        /// collect times of the task's products are emptied, then each product is dealt.
        /// </summary>
        public static void CollectDetails(Model_Task task)
        {
            task.Adapter.EdtCollectTime();
            foreach (var product in OpenProducts<INF_Detail_Function>(task))
                task.Adapter.Deal(product);
        }

        /// <summary>The task's products the program then collects: those without a collect time.</summary>
        public static List<T> OpenProducts<T>(Model_Task task)
        {
            var open = new SqlCondition { Where = new WhereCondition("Task", task).Add("CollectTime", null) };
            return task.Adapter.GetProductsByCondition(open).Cast<T>().ToList();
        }
    }
}
