/*
 * Parses the command line, runs the update check, then creates one form and runs the message loop
 * on it until that form closes.
 */
using System;
using System.Windows.Forms;

namespace ImageResizer
{
    static class Program
    {
        /// <summary>
        /// Opens the screen the flags ask for: -clipboard, -folder, -debug, else the main window.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            CommandLineInfo info = new CommandLineInfo();
            info.ProcessArgs(args);
            CheckNewVersion.Run();
            Application.EnableVisualStyles();
            Form form;
            // The flags are tested in a fixed order, so with both -clipboard and -folder given the
            // clipboard form opens; of the four forms, only the clipboard and main forms receive
            // the parsed arguments.
            if (info.CopyToClipboard)
            {
                form = new CopyToClipboardForm(info);
            }
            else if (info.DirectoryResize)
            {
                form = new HandMirrorForm();
            }
            else if (info.Debug)
            {
                form = new DebugForm();
            }
            else
            {
                form = new MainForm(info);
            }
            Application.Run(form);
        }
    }
}
