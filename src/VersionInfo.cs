/*
 * Settable string properties grouped under a nested V1 section: redirect, version, message and
 * URL.
 */
using System;
using System.Drawing.Imaging;
using System.Xml.Serialization;

namespace ImageResizer
{
	public class VersionInfo
	{
		public V1Def V1 { get; set; }

		public class V1Def
		{
			public string Redirect { get; set; }
			public string Version { get; set; }
			public string Message { get; set; }
			public string Url { get; set; }
		}
	}
}
