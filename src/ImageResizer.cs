/*
 * A command-line tool that reads an image file and either records its size and resolution or
 * writes a resized copy in the format given by its file extension. Defaults come from the
 * application's appSettings, and positional arguments override them. For PREVIEW and PRINT, the
 * tool computes the target size with scaleToFit. It then maps the extension to an ImageFormat, a
 * MIME string and an installed encoder through the helper methods, and encodes at the requested
 * quality. Any exception during argument handling or processing prints usage text and appends the
 * message to an error log next to the executable.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Resources;
using System.Windows.Forms;
using System.Configuration;
using System.Text;


class ImageResizer
{
    /// <summary>
    /// Static, so every instance's FilePath reads the same value. Main sets it to the input path
    /// just before each image load.
    /// </summary>
    public static string _filePath ="";
    public string FilePath { get { return _filePath; } }

    /// <summary>
    /// Static, so every instance shares it. Main disposes the image once the resized bitmap or INFO
    /// line exists, but the field keeps referring to the disposed object.
    /// </summary>
    public static Image _image = null;
    public Image Image { get { return _image; } }

    /// <summary>
    /// These hold real MIME strings, but ImageFormatFromMimeType matches keys shaped like these
    /// constant names ("MIME_" plus the uppercased extension), not their values.
    /// </summary>
    private const string MIME_JPEG = "image/jpeg";
    private const string MIME_JPG = "image/jpeg";
    private const string MIME_PJPEG = "image/pjpeg";
    private const string MIME_GIF = "image/gif";
    private const string MIME_BMP = "image/bmp";
    private const string MIME_TIFF = "image/tiff";
    private const string MIME_PNG = "image/png";

    [STAThread]
    public static void Main(string[] args)
    {
        


        // These reads sit outside the try block, so an exception from them does not reach the
        // usage-and-log handler below.
        System.Configuration.AppSettingsReader Reader = new System.Configuration.AppSettingsReader();
        String _InputPath = Reader.GetValue("InputPath", typeof(System.String)).ToString();
        String _OutputPath = Reader.GetValue("OutputPath", typeof(System.String)).ToString();
        String thWidth = Reader.GetValue("thWidth", typeof(System.String)).ToString();
        String thQuality = Reader.GetValue("thQuality", typeof(System.String)).ToString();
        String strAction = Reader.GetValue("strAction", typeof(System.String)).ToString();
        String PrintWidth = Reader.GetValue("PrintWidth", typeof(System.String)).ToString();
        String PrintHeight = Reader.GetValue("PrintHeight", typeof(System.String)).ToString();
        String strOutputParameters = Reader.GetValue("OutputParameters", typeof(System.String)).ToString();
        String strParametersPath = Reader.GetValue("pathParameters", typeof(System.String)).ToString();


        Bitmap img;
        Bitmap newBitmap = null;

        string ImageResolution = "";
        string ImageHeight = "";
        string ImageWidth = "";
        String[] my_array = new String[8];
        my_array[0] = _InputPath;
        my_array[1] = _OutputPath;
        my_array[2] = strParametersPath;
        my_array[3] = thWidth;
        my_array[4] = thQuality;
        my_array[5] = strAction;
        my_array[6] = PrintWidth;

        my_array[7] = PrintHeight;

        try
        {
            // With no first or second argument, the index throws and control goes to the outer
            // catch, which prints usage.
            _InputPath = args[0].ToString();
            _OutputPath = args[1].ToString();


            try
            {
                // Arguments are positional and the empty catch stops at the first missing one,
                // keeping assignments already made. With four arguments, args[2] and args[3] are
                // used, args[4] throws, and quality, action and print bounds keep their config
                // values.
                strParametersPath = args[2].ToString();
                thWidth = args[3].ToString(); ;
                thQuality = args[4].ToString();
                strAction = args[5].ToString();
                PrintWidth = args[6].ToString();
                PrintHeight = args[7].ToString();
            }
            catch
            {
            }
            // Parsed for every action, INFO included, so a non-numeric quality aborts even an INFO
            // run through the outer catch. It is a long because that is the value type handed to
            // the quality EncoderParameter.
            long _thQuality = System.Convert.ToInt64(thQuality);

            // INFO failures go on to the outer catch, which prints usage and appends the message to
            // the error log.
            try
            {
                // Action matching ignores case. An action other than INFO, PREVIEW or PRINT
                // matches no branch and the program exits without output.
                if (strAction.ToUpper() == "INFO")
                {
                    _filePath = _InputPath;
                    _image = Image.FromFile(_InputPath);
                    ImageResolution = _image.HorizontalResolution.ToString();
                    ImageHeight = _image.Height.ToString();
                    ImageWidth = _image.Width.ToString();
                    // Append mode creates the file if needed and adds one
                    // "width,height,horizontalDpi" line per run, so repeated runs build a
                    // comma-separated list.
                    System.IO.FileStream outStream = new System.IO.FileStream(strParametersPath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite);
                    System.IO.StreamWriter writerObj = new System.IO.StreamWriter(outStream);
                    writerObj.WriteLine(ImageWidth + "," + ImageHeight + "," + ImageResolution);
                    writerObj.Flush();
                    writerObj.Close();
                    _image.Dispose();
                }
            }
            catch
            {
                throw;
            }
            if (strAction.ToUpper() == "PREVIEW")
            {
                Size thSize;
                // The height bound is five times the width bound, so width usually decides. For
                // thWidth 600, the bound is 600x3000, and only images taller than five times their
                // scaled width are limited by height.
                thSize = new Size(System.Convert.ToInt32(thWidth), System.Convert.ToInt32(thWidth) * 5);

                _filePath = _InputPath;
                _image = Image.FromFile(_InputPath);

                Size original = new Size(_image.Width, _image.Height);
                Size target = original;

                // Only downscales. An image no wider than thWidth is re-encoded at its original
                // size.
                if (_image.Width > System.Convert.ToInt32(thWidth))
                {
                    target = scaleToFit(thSize, original);
                }

                int targetWidth = target.Width;
                int targetHeight = target.Height;


                // This Bitmap constructor draws the source stretched to the computed size.
                img = new Bitmap(_image, targetWidth, targetHeight);
                // Image.FromFile keeps the source file locked until disposal, so this frees it
                // before the output is written, which matters when the output path is the input
                // path.
                _image.Dispose();
                newBitmap = null;
                System.IO.Stream imageStreamSource = new System.IO.MemoryStream();
                // This returns the extension, not a MIME type. "C:\pics\a.JPG" gives "JPG", which
                // becomes "MIME_JPG", then ImageFormat.Jpeg, then "image/jpeg" for the codec
                // search, so the output format follows the input extension.
                string mime = DeriveFileType(_InputPath);
                string fileName = DeriveFileName(_InputPath);
                System.Drawing.Imaging.ImageFormat destFormat = null;
                destFormat = ImageFormatFromMimeType("MIME_" + mime.ToUpper());

                System.Drawing.Imaging.ImageCodecInfo codec = FindCodecForType(MimeTypeFromImageFormat(destFormat));
                if (codec == null)
                    throw new ArgumentException("The requested format " + ImageResizer.MimeTypeFromImageFormat(ImageFormat.Jpeg) + " does not have an available codec installed", "destFormat");
                // ** compression setup **********
                System.Drawing.Imaging.Encoder enc = System.Drawing.Imaging.Encoder.Quality;
                // The quality setting is the only encoder parameter passed to the codec.
                EncoderParameter myEncParam = new EncoderParameter(enc, _thQuality);
                EncoderParameters p = new EncoderParameters(1);
                p.Param[0] = myEncParam;

                // Encodes into memory with the chosen codec and quality, then reloads it, which
                // throws if the encoding does not read back. Those bytes are written to _OutputPath
                // as they are, so the file keeps the chosen quality and is compressed once.
                img.Save(imageStreamSource, codec, p);
                newBitmap = new Bitmap(imageStreamSource);
                File.WriteAllBytes(_OutputPath, ((MemoryStream)imageStreamSource).ToArray());
                newBitmap.Dispose();
                img.Dispose();
                imageStreamSource.Dispose();

            }
            if (strAction.ToUpper() == "PRINT")
            {
                Size thSize;
                // Both print bounds come from strings, so a non-numeric PrintWidth or PrintHeight
                // ends in the outer catch.
                thSize = new Size(System.Convert.ToInt32(PrintWidth), System.Convert.ToInt32(PrintHeight));


                _filePath = _InputPath;
                _image = Image.FromFile(_InputPath);

                Size original = new Size(_image.Width, _image.Height);
                Size target = original;

                // Scales when either side exceeds its bound. For bounds 638x750 and a 1000x1000
                // image, scaleToFit returns 638x638.
                if (original.Width > System.Convert.ToInt32(PrintWidth) || original.Height > System.Convert.ToInt32(PrintHeight))
                {
                    target = scaleToFit(thSize, original);
                }

                int targetWidth = target.Width;
                int targetHeight = target.Height;


                // From here the steps match PREVIEW: resize, release the source, pick a codec from
                // the input extension, encode at the chosen quality, verify by reloading, and
                // write the bytes.
                img = new Bitmap(_image, targetWidth, targetHeight);
                _image.Dispose();
                newBitmap = null;
                System.IO.Stream imageStreamSource = new System.IO.MemoryStream();
                string mime = DeriveFileType(_InputPath);
                string fileName = DeriveFileName(_InputPath);
                System.Drawing.Imaging.ImageFormat destFormat = null;
                destFormat = ImageFormatFromMimeType("MIME_" + mime.ToUpper());

                System.Drawing.Imaging.ImageCodecInfo codec = FindCodecForType(MimeTypeFromImageFormat(destFormat));
                if (codec == null)
                    throw new ArgumentException("The requested format " + ImageResizer.MimeTypeFromImageFormat(ImageFormat.Jpeg) + " does not have an available codec installed", "destFormat");
                // ** compression setup **********
                System.Drawing.Imaging.Encoder enc = System.Drawing.Imaging.Encoder.Quality;
                EncoderParameter myEncParam = new EncoderParameter(enc, _thQuality);
                EncoderParameters p = new EncoderParameters(1);
                p.Param[0] = myEncParam;

                img.Save(imageStreamSource, codec, p);
                newBitmap = new Bitmap(imageStreamSource);
                File.WriteAllBytes(_OutputPath, ((MemoryStream)imageStreamSource).ToArray());
                newBitmap.Dispose();
                img.Dispose();
                imageStreamSource.Dispose();

            }
        }
        catch (Exception e)
        {
            // Parsing, loading and encoding errors all land here. The same usage text prints
            // whatever the cause, and only the exception message is logged.
            System.Console.WriteLine("Image Resizer V1.95 INFO");
            System.Console.WriteLine("Copyright 2008");
            System.Console.WriteLine("usage: ImageResizer [Parameters]");
            System.Console.WriteLine("Parameter 1: complete INPUT path to the image file (*)");
            System.Console.WriteLine("Parameter 2: complete OUTPUT path to resized file (*)");
            System.Console.WriteLine("Parameter 3: complete PATH to save TXT with parameters");
            System.Console.WriteLine("Parameter 4: maximum width for the thumbnail JPG(default = 600)");
            System.Console.WriteLine("Parameter 5: Quality of JPG (default = 100)");
            System.Console.WriteLine("Parameter 6: Action (default = PRINT)");
            System.Console.WriteLine("Parameter 7: maximum width for the PRINT image (default = 638)");
            System.Console.WriteLine("Parameter 8: maximum height for the PRINT image (default = 750)");
            System.Console.WriteLine("");
            System.Console.WriteLine("Parameters marked with (*) are required.");
            // The log lives in the executable's startup folder and is appended to, one message per
            // failed run.
            System.IO.FileStream outStream = new System.IO.FileStream(Application.StartupPath + "\\ERROR_RESIZER.txt", FileMode.Append, FileAccess.Write, FileShare.ReadWrite);
            System.IO.StreamWriter writerObj = new System.IO.StreamWriter(outStream);
            writerObj.WriteLine(e.Message);
            writerObj.Flush();
            writerObj.Close();
        }
    }
    public static string DeriveFileType(string fileName)
    {
        string ret = "";
        string[] s;

        // Only the part after the last directory separator is split on dots, so dots in folder
        // names do not affect the result.
        if (fileName.IndexOf(System.IO.Path.DirectorySeparatorChar) != -1)
        {
            string[] parts = fileName.Split(System.IO.Path.DirectorySeparatorChar);
            string last = parts[(parts.Length - 1)];
            s = last.Split('.');
        }
        else
        {
            s = fileName.Split('.');
        }

        // Takes the text after the last dot: "photo.tar.png" gives "png". A name with no dot
        // returns the whole name, which then fails the format lookup. A trailing dot gives "" and
        // throws here.
        ret = s[(s.Length - 1)];
        if (ret.Equals(""))
        {
            throw new Exception("Invalid file name passed to DeriveFileType().");
        }
        return ret;
    }

    public static string DeriveFileName(string fileName)
    {
        string ret = "";
        string[] s;

        if (fileName.IndexOf(System.IO.Path.DirectorySeparatorChar) != -1)
        {
            string[] parts = fileName.Split(System.IO.Path.DirectorySeparatorChar);
            string last = parts[(parts.Length - 1)];
            s = last.Split('.');
        }
        else
        {
            s = fileName.Split('.');
        }

        // Takes the segment just before the extension: "a.b.jpg" gives "b". With no dot, the array
        // has one element, so index -1 throws IndexOutOfRangeException.
        ret = s[(s.Length - 2)];
        if (ret.Equals(""))
        {
            throw new Exception("Invalid file name passed to DeriveFileName().");
        }
        return ret;
    }


    public static ImageCodecInfo GetEncoderInfo(String mimeType)
    {
        // Returns the first installed encoder whose MimeType matches exactly, or null when none
        // does. The comparison is case-sensitive.
        ImageCodecInfo[] encoders = ImageCodecInfo.GetImageEncoders();
        foreach (ImageCodecInfo encoder in encoders)
        {
            if (encoder.MimeType == mimeType)
                return encoder;
        }
        return null;
    }
    public static ImageFormat ImageFormatFromMimeType(string mimeType)
    {
        // The switch is case-sensitive, which is why callers uppercase the extension first. JPG,
        // JPEG and PJPEG all map to JPEG. Any other key throws ArgumentException.
        switch (mimeType)
        {

            case "MIME_JPG": return ImageFormat.Jpeg;
            case "MIME_JPEG": return ImageFormat.Jpeg;
            case "MIME_PJPEG": return ImageFormat.Jpeg;

            case "MIME_GIF": return ImageFormat.Gif;
            case "MIME_BMP": return ImageFormat.Bmp;
            case "MIME_TIFF": return ImageFormat.Tiff;
            case "MIME_PNG": return ImageFormat.Png;
            default: throw new ArgumentException("Unsupported  MIME type '" + mimeType + "'", "mimeType");
        }
    }

    public static String MimeTypeFromImageFormat(System.Drawing.Imaging.ImageFormat format)
    {
        // Each JPEG variant maps back to "image/jpeg", so the codec search is the same for .jpg,
        // .jpeg and .pjpeg input. A format outside these five throws.
        if (format.Equals(ImageFormat.Jpeg)) return MIME_JPEG;
        if (format.Equals(ImageFormat.Gif)) return MIME_GIF;
        if (format.Equals(ImageFormat.Bmp)) return MIME_BMP;
        if (format.Equals(ImageFormat.Tiff)) return MIME_TIFF;
        if (format.Equals(ImageFormat.Png)) return MIME_PNG;

        throw new ArgumentException("Unsupported  image format '" + format + "'", "format");
    }
    public static ImageCodecInfo FindCodecForType(string mimeType)
    {
        ImageCodecInfo[] encoders;
        encoders = ImageCodecInfo.GetImageEncoders();
        // Linear search of the installed encoders. A null return makes Main throw before any
        // encoding starts.
        for (int j = 0; j < encoders.GetLength(0); ++j)
        {
            if (encoders[j].MimeType == mimeType)
                return encoders[j];
        }
        return null;
    }

    /// <summary>
    /// Calculates the correct image scaling, letting the passed target scale 
    /// as far as it can within its bounds
    /// </summary>
    /// <param name="target">defining the physical bounds of the target</param>
    /// <param name="original">the original image dimensions</param>
    /// <returns>a new size used to define the thumbnail's size</returns>
    private static Size scaleToFit(Size target, Size original)
    {
        // Compares aspect ratios by cross-multiplying instead of dividing. For target 600x3000 and
        // original 1200x800, 3000*1200 > 600*800, so width limits and height becomes 600*800/1200
        // = 400, giving 600x400. The result keeps one side equal to its bound, and integer
        // division truncates the other side.
        if (target.Height * original.Width > target.Width * original.Height)
        {
            target.Height = (target.Width * original.Height) / original.Width;
        }
        else
        {
            target.Width = (target.Height * original.Width) / original.Height;
        }
        return target;
    }
}
