/*
 * Decides whether an update check is due and, if so, fetches an XML version record on a separate
 * thread. The record is deserialized into VersionInfo. A non-empty redirect swaps the address and
 * fetches again; otherwise its version is compared with the running assembly's. The user may then
 * open the download page or turn checking off. Both methods share Config.Current, whose
 * LastUpdateCheck gates the next run.
 */
using System;
using System.Diagnostics;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using ImageResizer.Resources;

namespace ImageResizer {
	class CheckNewVersion
	{
		public static void Run()
		{
			try
			{
				if (!Config.Current.CheckForNewVersion)
				{
					return;
				}

				DateTime lastChecked = Config.Current.LastUpdateCheck;
				// Checks are spaced more than seven days apart: a check eight days ago starts the
				// thread, and one three days ago does nothing.
				if (DateTime.UtcNow - lastChecked > TimeSpan.FromDays(7))
				{
					Thread job = new Thread(Job);
					job.Start();
				}
			}
			catch (Exception e)
			{
				Logger.Log("Error when tyring run thread to check for update. Error was {0}", e);
			}
		}

		static void Job()
		{
			try
			{
				// Counts fetches, and each redirect uses one, so at most three requests are made;
				// a third redirect ends the loop without recording LastUpdateCheck.
				int timesHit = 0;
				string versionInfoUrl = "http://updates.example/SoftwareInfo/Resizer/VersionInfo.xml";
				while (timesHit < 3)
				{
					try
					{
						WebRequest req = WebRequest.Create(versionInfoUrl);
						WebResponse response = req.GetResponse();

						using (System.IO.Stream stream = response.GetResponseStream())
						{
							XmlSerializer serializer = new XmlSerializer(typeof(VersionInfo));
							// DTDs are prohibited and no resolver is set, so the downloaded XML is
							// parsed without resolving external references.
							XmlReaderSettings settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
							VersionInfo info;
							using (XmlReader reader = XmlReader.Create(stream, settings))
							{
								info = (VersionInfo)serializer.Deserialize(reader);
							}

							if (!string.IsNullOrEmpty(info.V1.Redirect))
							{
								versionInfoUrl = info.V1.Redirect;
								continue;
							}
							else
							{
								Version latestVersion = new Version(info.V1.Version);
								System.Reflection.Assembly assembly = System.Reflection.Assembly.GetExecutingAssembly();
								Version thisVersion = assembly.GetName().Version;
								if (latestVersion > thisVersion)
								{
									string title = string.Format("New version available ({0})", info.V1.Version);
									string body = string.Format("{0}\r\n\r\nDo you want to download the new version?\r\n(Press 'Cancel' to stop checking for new versions)", info.V1.Message);

									DialogResult result = MessageBox.Show(body, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1);
									if (result == DialogResult.Yes)
									{
										Uri downloadUri;
										// Only absolute http or https addresses are handed to
										// Process.Start.
										if (Uri.TryCreate(info.V1.Url, UriKind.Absolute, out downloadUri)
											&& (downloadUri.Scheme == Uri.UriSchemeHttp || downloadUri.Scheme == Uri.UriSchemeHttps))
										{
											Process.Start(downloadUri.AbsoluteUri);
										}
										else
										{
											Logger.Log("Download location for new version is not a web address. Value was {0}", info.V1.Url);
										}
									}
									else if (result == DialogResult.Cancel)
									{
										Config.Current.CheckForNewVersion = false;
										Config.Current.Save();
									}
								}
							}

							// Set to 100 so that the finally increment pushes the counter past the
							// loop limit after a completed check.
							timesHit = 100;
							Config.Current.LastUpdateCheck = DateTime.UtcNow;
							Config.Current.Save();
						}
					}
					catch (Exception)
					{
						timesHit = 100;	// so that we do not keep checking in a loop
						throw;
					}
					finally
					{
						timesHit++;
					}
				}
			}
			catch (Exception e)
			{
				Logger.Log("Error when tyring to check for update. Error was {0}", e);
			}
		}
	}

}
