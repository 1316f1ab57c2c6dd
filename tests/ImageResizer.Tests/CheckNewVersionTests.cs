/*
 * Runs the update check end to end against a local server. A version file naming 99.0 is served on
 * a free loopback port, and the default web proxy is pointed at that server so the check's request
 * reaches it. The test then waits for the configuration file to be saved and expects Cancel on the
 * new-version message to turn further checks off.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using GlobalForms.Tests;
using Xunit;

namespace ImageResizer.Tests
{
    public class CheckNewVersionTests : ImageResizerTestBase
    {
        [Fact]
        public void NewerVersionShowsItsMessageCancelTurnsChecksOffAndTheCheckTimeIsSaved()
        {
            UiThread.Run(() =>
            {
                string file = Path.Combine(Dir, "VersionInfo.xml");
                File.WriteAllText(file, "<VersionInfo><V1><Version>99.0</Version></V1></VersionInfo>");
                // Binding to port 0 lets the system choose a free port, and stopping the listener
                // releases it for the server.
                TcpListener free = new TcpListener(IPAddress.Loopback, 0);
                free.Start();
                int port = ((IPEndPoint)free.LocalEndpoint).Port;
                free.Stop();
                // A background thread does not keep the test process alive, which matters because
                // the server loops forever.
                new Thread(() => UpdateServer.Main(new[] { file, port.ToString() })) { IsBackground = true }.Start();
                // Waits until the server answers; Proxy is null so this probe goes straight to the
                // server and not through the default proxy.
                PumpUntil(() =>
                {
                    try
                    {
                        using (WebClient client = new WebClient { Proxy = null })
                        {
                            return client.DownloadString("http://127.0.0.1:" + port + "/VersionInfo.xml").Contains("99.0");
                        }
                    }
                    catch (WebException)
                    {
                        return false;
                    }
                });
                string saved = "";
                IWebProxy proxy = WebRequest.DefaultWebProxy;
                // Through the proxy the request line holds the whole URL, and the server matches
                // only the path ending.
                WebRequest.DefaultWebProxy = new WebProxy("127.0.0.1", port);
                string today = "<LastUpdateCheck>" + DateTime.UtcNow.ToString("yyyy-MM-dd");
                MessageBoxCloser closer = new MessageBoxCloser("New version available (99.0)", DialogResult.Cancel);
                try
                {
                    // The last check is placed eight days back; the test expects the check to run
                    // and save today's date as the new check time.
                    Config.Current.LastUpdateCheck = DateTime.UtcNow.AddDays(-8);
                    CheckNewVersion.Run();
                    // The file may be read while it is still being written, so an IOException is
                    // ignored and polling goes on until the text holds today's date and the
                    // closing tag.
                    PumpUntil(() =>
                    {
                        try
                        {
                            saved = File.ReadAllText(Config.ConfigFileName);
                        }
                        catch (IOException)
                        {
                        }
                        return saved.Contains(today) && saved.Contains("</Config>");
                    });
                }
                finally
                {
                    // Restored in finally so that later requests in the process do not go to this
                    // server.
                    WebRequest.DefaultWebProxy = proxy;
                    closer.Dispose();
                }

                Assert.Equal(1, closer.Count);
                Assert.Contains("<CheckForNewVersion>false</CheckForNewVersion>", saved);
            });
        }
    }
}
