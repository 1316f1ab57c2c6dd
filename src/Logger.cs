/*
 * Appends one timestamped line per call to a fixed file in the temp folder, formatting the message
 * with String.Format before the timestamp is added.
 */
namespace ImageResizer
{
    using System;
    using System.IO;

    static class Logger
    {
        internal static void Log(string message, params object[] args)
        {
            string msg = String.Format(message, args);
            msg = String.Format("{0} : {1}\n", DateTime.Now, msg);
            string tempPath = Path.GetTempPath();
            tempPath = Path.Combine(tempPath, "ImageResizerLog.DeleteMe.log");
            File.AppendAllText(tempPath, msg);
        }
    }
}
