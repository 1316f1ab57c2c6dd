using System.Windows;
using Microsoft.Win32;
using System.Drawing;
using System.IO;
using System.Drawing.Imaging;

namespace ImageResizer
{
    /// <summary>
    /// Static state: one log is open at a time, and Start_Bericht must run before Write_Bericht or
    /// Close_Bericht, because wr and fs are null until then.
    /// </summary>
    public static class Bericht
    {
        private static FileStream fs;
        private static StreamWriter wr;

        public static string Original_FileName { get; set; }
        public static string Original_Width { get; set; }
        public static string Original_Height { get; set; }
        public static string Original_SizeMB { get; set; }

        public static string New_FileName { get; set; }
        public static string New_Width { get; set; }
        public static string New_Height { get; set; }
        public static string New_SizeMB { get; set; }

        public static void Start_Bericht(string path)
        {
            fs = new FileStream(System.IO.Path.Combine(path, "LogFile.txt"), FileMode.Create);
            wr = new StreamWriter(fs);
            
            var Bericht_Header = new System.Text.StringBuilder();
            // A string argument ignores the N1 format, so only the width of 5 applies; here ""
            // becomes five spaces.
            Bericht_Header.AppendFormat("{0,-20}       {1,5:N1}        {2,-20}    ",
                        "Original Image", "", "New Image");
            wr.WriteLine(Bericht_Header);
            wr.WriteLine();
        }

        public static void Write_Bericht()
        {
            // ToString throws if Original_FileName or New_FileName is null; the other null
            // properties just print as empty.
            var Bericht_Title_File_O = Original_FileName.ToString();
            var Bericht_Title_Dimensions_O = Original_Width + " x " + Original_Height + " px";
            var Bericht_Title_SizeMB_O = Original_SizeMB + " KB";

            var Bericht_Title_File_N = New_FileName.ToString();
            var Bericht_Title_Dimensions_N = New_Width + " x " + New_Height + " px";
            var Bericht_Title_SizeMB_N = New_SizeMB + " KB";

            var Bericht_New = new System.Text.StringBuilder[3];
            Bericht_New[0] = new System.Text.StringBuilder();
            Bericht_New[1] = new System.Text.StringBuilder();
            Bericht_New[2] = new System.Text.StringBuilder();

            // -20 pads short values but does not cut long ones, so a name over 20 characters
            // pushes the arrow and new column right.
            Bericht_New[0].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}    ",
             Bericht_Title_File_O, "- - ->", Bericht_Title_File_N);

            Bericht_New[1].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}  ",
             Bericht_Title_Dimensions_O, "- - ->", Bericht_Title_Dimensions_N);

            Bericht_New[2].AppendFormat("{0,-20}       {1,5:N1}       {2,-20}  ",
             Bericht_Title_SizeMB_O, "- - ->", Bericht_Title_SizeMB_N);


            wr.WriteLine();
            wr.WriteLine(Bericht_New[0]);
            wr.WriteLine(Bericht_New[1]);
            wr.WriteLine(Bericht_New[2]);
            wr.WriteLine();
            wr.WriteLine("-----------------------------------------------------");
        }
        
        public static void Close_Bericht()
        {
            // Closing the writer first flushes buffered lines into fs before the stream closes.
            wr.Close();
            fs.Close();
        }
    }
}
