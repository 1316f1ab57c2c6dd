/*
 * Turns command-line arguments into option flags, an optional size and a list of file names.
 * ProcessArgs hands each argument to ProcessArg. An "@path" argument is expanded by reading that
 * file as UTF-16 and processing each line in turn. Arguments starting with "-" or "/" are matched
 * against the option names by case-insensitive prefix, and anything else is kept as a file name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace ImageResizer
{
	internal class CommandLineInfo
	{
		private const string ClipboardOption = "clipboard";
		private const string SizeOption = "size:";
		private const string AutoResizeOption = "autoresize";
		private const string FolderResizeOption = "folder";
		private const string DebugOption = "debug";
		private bool m_copyToClipboard;
		private int? m_size;
		private bool m_autoResize;
		private List<string> m_fileNames = new List<string>();
		private bool m_directoryResize;

		public bool DirectoryResize
		{
			get { return m_directoryResize; }
			set { m_directoryResize = value; }
		}

		public bool Debug { get; set; }

		public bool AutoResize
		{
			get { return m_autoResize; }
		}

		public int? Size
		{
			get { return m_size; }
		}

		public bool CopyToClipboard
		{
			get { return m_copyToClipboard; }
		}

		internal List<string> FileNames
		{
			get { return m_fileNames; }
		}

		internal void ProcessArgs(string[] args)
		{
			foreach(string arg in args)
			{
				ProcessArg(arg);
			}
		}

		private void ProcessArg(string arg)
		{
			if (arg.StartsWith("@"))
			{
				// Each line goes back through ProcessArg, so a response file can hold options,
				// file names or further "@" references.
				using (StreamReader reader = new StreamReader(
					File.OpenRead(arg.Substring(1)), Encoding.Unicode))
				{
					string line;
					while((line = reader.ReadLine()) != null)
					{
						ProcessArg(line);
					}
				}
			}
			else if(arg.StartsWith("-") || arg.StartsWith("/"))
			{
				arg = arg.Substring(1);
				// Options match by prefix, so "/clipboardX" still sets the clipboard flag.
				// Unrecognized options are ignored.
				if (TryGetArg(arg, ClipboardOption))
				{
					m_copyToClipboard = true;
					return;
				}
				else if(TryGetArg(arg, AutoResizeOption))
				{
					m_autoResize = true;
					return;
				}
				else if (TryGetArgValue(arg, SizeOption, out string value))
				{
					// Size falls back to 1024 when the value doesn't parse: "/size:abc" gives 1024
					// and "/size:800" gives 800.
					m_size = 1024;
					int intValue;
					if (int.TryParse(value, out intValue))
					{
						m_size = intValue;
						return;
					}
				}
				else if (TryGetArg(arg, FolderResizeOption))
				{
					DirectoryResize = true;
					return;
				}
				else if (TryGetArg(arg, DebugOption))
				{
					Debug = true;
					return;
				}
			}
			else
			{
				// Blank lines read from a response file also land here as empty file names.
				m_fileNames.Add(arg);
			}
		}

		private bool TryGetArg(string arg, string option)
		{
			return arg.StartsWith(option, StringComparison.OrdinalIgnoreCase);
		}

		private bool TryGetArgValue(string arg, string option, out string value)
		{
			value = null;
			if (arg.StartsWith(option, StringComparison.OrdinalIgnoreCase))
			{
				// "size:640" yields "640". A bare "size:" yields an empty string, which still
				// counts as a match.
				value = arg.Substring(option.Length);
			}
			return value != null;
		}

	}
}
