using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace ImageResizer.Tests
{
    public class CheckNewVersionTests : ImageResizerTestBase
    {
        [Fact]
        public void CheckAgainstTheStandInSavesTheCheckTime()
        {
            string file = Path.Combine(Dir, "VersionInfo.xml");
            File.WriteAllText(file, "<VersionInfo><V1><Version>0.1</Version></V1></VersionInfo>");
            TcpListener free = new TcpListener(IPAddress.Loopback, 0);
            free.Start();
            int port = ((IPEndPoint)free.LocalEndpoint).Port;
            free.Stop();
            new Thread(() => UpdateServer.Main(new[] { file, port.ToString() })) { IsBackground = true }.Start();
            Thread.Sleep(500);
            string saved = "";
            IWebProxy proxy = WebRequest.DefaultWebProxy;
            WebRequest.DefaultWebProxy = new WebProxy("127.0.0.1", port);
            try
            {
                Config.Current.LastUpdateCheck = DateTime.UtcNow.AddDays(-8);
                CheckNewVersion.Run();
                PumpUntil(() =>
                {
                    try
                    {
                        saved = File.ReadAllText(Config.ConfigFileName);
                    }
                    catch (IOException)
                    {
                    }
                    return saved.Contains("</Config>");
                });
            }
            finally
            {
                WebRequest.DefaultWebProxy = proxy;
            }

            Assert.Contains("<LastUpdateCheck>" + DateTime.UtcNow.ToString("yyyy-MM-dd"), saved);
        }
    }
}
