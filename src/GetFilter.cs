/*
 * Builds GDI+ colour-matrix filters as ImageAttributes and applies them to WPF BitmapImages. The
 * fixed filters take no input, while Brightness, Contrast, Saturation and Color read the static
 * factor properties at the moment they are called, so those factors must be set first. A caller
 * passes the built attributes to GetFilterImage, which decodes the image into a System.Drawing
 * bitmap, redraws it through the matrix, re-encodes it as PNG and returns a new BitmapImage,
 * disposing the attributes along the way. GetBlur makes a similar round trip to average pixel
 * blocks inside a rectangle.
 */
using System;
using System.Drawing.Imaging;
using System.Windows.Media.Imaging;
using System.IO;
using System.Drawing;

namespace ImageResizer
{
    class GetFilter
    {
        /// <summary>
        /// Factors read when a filter is built, so changes apply only to filters built afterwards;
        /// they start at 1, as Zurücksetzen sets them, where each adjustment filter leaves colours
        /// unchanged.
        /// </summary>
        public static float Brightness_Value { get; set; } = 1f;
        public static float Contrast_Value { get; set; } = 1f;
        public static float Saturation_Value { get; set; } = 1f;
        public static float Red_Value { get; set; } = 1f;
        public static float Green_Value { get; set; } = 1f;
        public static float Blue_Value { get; set; } = 1f;

        public static void Zurücksetzen()
        {
            Brightness_Value = 1f;
            Contrast_Value = 1f;
            Saturation_Value = 1f;
            Red_Value = 1f;
            Green_Value = 1f;
            Blue_Value = 1f;
        }

        /// <summary>
        /// ColorAdjustType.Bitmap limits the matrix to images drawn with these attributes. Alpha
        /// passes through unchanged, and a pixel (0.2, 0.5, 0.9) becomes (0.8, 0.5, 0.1).
        /// </summary>
        public static ImageAttributes InvertFilter()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            // GDI+ multiplies row vector (R,G,B,A,1) by this matrix; the last row adds offsets, so
            // red, green and blue each become 1 minus the value.
            float[][] array = { new float[] { -1, 0, 0, 0, 0 }, //red
                              new float[] { 0, -1, 0, 0, 0 }, //green
                              new float[] { 0, 0, -1, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { 1, 1, 1, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// Each output channel is R+G+B−1, clamped to 0..1, so the result is always grey. For
        /// example, (0.2, 0.3, 0.4) sums to 0.9 and becomes black, (0.5, 0.4, 0.6) becomes 0.5
        /// grey, and any pixel summing to 2 or more turns white.
        /// </summary>
        public static ImageAttributes BlackWhiteFilter()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] { 1, 1, 1, 0, 0 }, //red
                              new float[] { 1, 1, 1, 0, 0 }, //green
                              new float[] { 1, 1, 1, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { -1, -1, -1, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// Each column is one output channel, a weighted sum of the input channels. White (1, 1, 1)
        /// gives (1.351, 1.203, 0.937), which clamps to (1, 1, 0.937), so light areas take a warm
        /// tint.
        /// </summary>
        public static ImageAttributes SepiaFilter()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] { 0.393f, 0.349f, 0.272f, 0, 0 }, //red
                              new float[] { 0.769f, 0.686f, 0.534f, 0, 0 }, //green
                              new float[] { 0.189f, 0.168f, 0.131f, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { 0, 0, 0, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// All three outputs are 0.3R+0.6G+0.1B. Because the weights sum to 1, white stays white,
        /// and pure red becomes 0.3 grey.
        /// </summary>
        public static ImageAttributes GrayFilter()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] { 0.3f, 0.3f, 0.3f, 0, 0 }, //red
                              new float[] { 0.6f, 0.6f, 0.6f, 0, 0 }, //green
                              new float[] { 0.1f, 0.1f, 0.1f, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { 0, 0, 0, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// The colour channels become 1 minus their value, as in InvertFilter. The last row's
        /// fourth entry also adds 1 to alpha, so after clamping every output pixel is opaque.
        /// </summary>
        public static ImageAttributes NegativeFilter()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] { -1, 0, 0, 0, 0 }, //red
                              new float[] { 0, -1, 0, 0, 0 }, //green
                              new float[] { 0, 0, -1, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { 1, 1, 1, 1, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// Each channel is boosted by its own coefficient, with small negative cross terms and
        /// per-channel offsets. Mid-grey 0.5 becomes about (0.62, 0.70, 0.63). As in
        /// NegativeFilter, the last row adds 1 to alpha.
        /// </summary>
        public static ImageAttributes Polaroid()
        {
            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] {1.438f, -0.062f, -0.062f,0, 0}, //red
                              new float[] {-0.122f, 1.378f, -0.122f, 0, 0}, //green
                              new float[] {-0.016f, -0.016f, 1.483f, 0, 0}, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] {-0.03f, 0.05f, -0.02f, 1, 1}
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// Scales R, G and B by the factor with no offset. At 1.2, the value 0.5 becomes 0.6 and
        /// anything above about 0.83 clamps to 1; at 0 the image is black.
        /// </summary>
        public static ImageAttributes Brightness()
        {
            float brightness = Brightness_Value;

            ImageAttributes imageAttributes = new ImageAttributes();

            float[][] array = { new float[] { brightness, 0, 0, 0, 0 }, //red
                              new float[] { 0, brightness, 0, 0, 0 }, //green
                              new float[] { 0, 0, brightness, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { 0, 0, 0, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// The offset t keeps 0.5 fixed while stretching around it. With contrast 2, t is −0.5, so
        /// 0.75 goes to 1.0 and 0.25 to 0.0; with contrast 0 every channel becomes 0.5.
        /// </summary>
        public static ImageAttributes Contrast()
        {
            float contrast = Contrast_Value;
            
            float t = ((1f - contrast) / 2f);
            ImageAttributes imageAttributes = new ImageAttributes();
            float[][] array = { new float[] { contrast, 0, 0, 0, 0 }, //red
                              new float[] { 0, contrast, 0, 0, 0 }, //green
                              new float[] { 0, 0, contrast, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { t, t, t, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        /// <summary>
        /// The three luminance weights sum to 1, so each column sums to 1 and greys are unchanged
        /// at any saturation. At 0 every channel becomes 0.3086R+0.6094G+0.0820B (full grey), at 1
        /// the matrix is the identity, and above 1 colours move further from grey.
        /// </summary>
        public static ImageAttributes Saturation()
        {
            float saturation = Saturation_Value;

            float redLum = 0.3086f;
            float greenLum = 0.6094f;
            float blueLum = 0.0820f;

            float redValue = (1.0f - saturation) * redLum;
            float greenValue = (1.0f - saturation) * greenLum;
            float blueValue = (1.0f - saturation) * blueLum;

            ImageAttributes imageAttributes = new ImageAttributes();
            
            float[][] array = { new float[] { redValue + saturation, redValue, redValue, 0, 0 },
                              new float[] { greenValue, greenValue + saturation, greenValue, 0, 0 },
                              new float[] { blueValue, blueValue, blueValue + saturation, 0, 0 },
                              new float[] { 0, 0, 0, 1, 0 },
                              new float[] { 0, 0, 0, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            return imageAttributes;
        }

        public static ImageAttributes Color()
        {

            // Same mid-grey centring as Contrast, per channel: Red_Value 1.5 gives redOffset =
            // -0.25, keeping 0.5 at 0.5.
            float redOffset = (1f - Red_Value) / 2F;
            float greenOffset = (1f - Green_Value) / 2F;
            float blueOffset = (1f - Blue_Value) / 2F;

            ImageAttributes imageAttributes = new ImageAttributes();
            // With all three factors at 1 the offsets are 0 and this matrix is the identity.
            float[][] array = { new float[] { Red_Value, 0, 0, 0, 0 }, //red
                              new float[] { 0, Green_Value, 0, 0, 0 }, //green
                              new float[] { 0, 0, Blue_Value, 0, 0 }, //blue
                              new float[] { 0, 0, 0, 1, 0 }, //alpha
                              new float[] { redOffset, greenOffset, blueOffset, 0, 1 }
                            };

            ColorMatrix colorMatrix = new ColorMatrix(array);
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

            return imageAttributes;
        }

        #region Blur

        /// <summary>
        /// Blurs only inside rectangle, given in pixel coordinates of the decoded image. Each pixel
        /// is visited with GetPixel roughly width×height×blurSize² times. blurSize must be at least
        /// 1 and the rectangle must start inside the image; otherwise the block below stays empty
        /// and count is 0 at the division.
        /// </summary>
        public static BitmapImage GetBlur(BitmapImage image, System.Drawing.Rectangle rectangle, int blurSize)
        {

            // Encode the BitmapImage to a MetaImage (Solve Image must have been modified exception)
            System.IO.MemoryStream memStream = new System.IO.MemoryStream();
            BitmapEncoder encoder = new BmpBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(image));
            encoder.Save(memStream);
            memStream.Position = 0;

            // MetaImage to Bitmap
            System.Drawing.Bitmap origImage = new System.Drawing.Bitmap(memStream);
            memStream.Close();
            // new Bitmap(width, height) is 32-bit ARGB, so GetPixel and SetPixel below work
            // whatever format the BMP decoded to, while origImage is only read for its size.
            System.Drawing.Bitmap image_bitmap = new System.Drawing.Bitmap(origImage.Width, origImage.Height);
            using (System.Drawing.Graphics gr = System.Drawing.Graphics.FromImage(image_bitmap))
            {
                gr.DrawImage(origImage, new System.Drawing.Rectangle(0, 0, origImage.Width, origImage.Height),
                                 new System.Drawing.Rectangle(0, 0, origImage.Width, origImage.Height), System.Drawing.GraphicsUnit.Pixel);
            }

            // Every pixel (x, y) of the rectangle starts a blurSize-square block extending right
            // and down. Reads are clipped to the image and writes to the rectangle. Because the
            // blocks overlap, later blocks read values that earlier ones wrote; with blurSize 3,
            // the pixel (10, 10) averages x and y 10 to 12.
            for (int x = rectangle.X; x < rectangle.X + rectangle.Width; x++)
                for (int y = rectangle.Y; y < rectangle.Y + rectangle.Height; y++)
                {
                    int avrRed = 0, avrGreen = 0, avrBlue = 0, count = 0;
                    for (int dx = x; dx < x + blurSize && dx < origImage.Width; dx++)
                        for (int dy = y; dy < y + blurSize && dy < origImage.Height; dy++)
                        {
                            System.Drawing.Color color = image_bitmap.GetPixel(dx, dy);
                            avrRed += color.R;
                            avrGreen += color.G;
                            avrBlue += color.B;
                            count++;
                        }

                    // Integer division truncates: a red sum of 766 over 3 pixels gives 255.
                    avrRed = avrRed / count;
                    avrGreen = avrGreen / count;
                    avrBlue = avrBlue / count;

                    //set avrage color to all pixel at this selection
                    for (int dx = x; dx < x + blurSize && dx < origImage.Width && dx < rectangle.X + rectangle.Width; dx++)
                        for (int dy = y; dy < y + blurSize && dy < origImage.Height && dy < rectangle.Y + rectangle.Height; dy++)
                        {
                            // The three-argument FromArgb sets alpha to 255, so the blurred area
                            // comes out fully opaque.
                            image_bitmap.SetPixel(dx, dy, System.Drawing.Color.FromArgb(avrRed, avrGreen, avrBlue));
                        }

                }

            // Convert Systen.Drawing.Bitmap to BitmapImage
            System.IO.MemoryStream contextMemoryStream = new System.IO.MemoryStream();
            image_bitmap.Save(contextMemoryStream, System.Drawing.Imaging.ImageFormat.Png);
            contextMemoryStream.Position = 0;
            image_bitmap.Dispose();
            origImage.Dispose();

            BitmapImage newImage = new BitmapImage();
            newImage.BeginInit();
            // OnLoad reads the whole stream during EndInit, which is why the stream can be closed
            // right after.
            newImage.CacheOption = BitmapCacheOption.OnLoad;
            newImage.StreamSource = contextMemoryStream;
            newImage.EndInit();
            contextMemoryStream.Close();

            return newImage;
        }

        #endregion
        
        /// <summary>
        /// The output size comes from origImage.PixelWidth and PixelHeight. imageAttributes is
        /// disposed before returning, so each call needs a freshly built filter, for example
        /// GetFilterImage(GetFilter.SepiaFilter(), ...).
        /// </summary>
        public static BitmapImage GetFilterImage(System.Drawing.Imaging.ImageAttributes imageAttributes, int width, int height, BitmapImage origImage)
        {
            // Encode the BitmapImage to a MetaImage (Solve Image must have been modified exception)
            System.IO.MemoryStream memStream = new System.IO.MemoryStream();
            BitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(origImage));
            encoder.Save(memStream);
            memStream.Position = 0;
            
            // MetaImage to Bitmap, copied into 32 bits: Graphics cannot draw on an indexed (palette)
            // bitmap, as a GIF or an 8-bit PNG decodes.
            System.Drawing.Bitmap origImage_bitmap;
            using (System.Drawing.Bitmap decoded = new System.Drawing.Bitmap(memStream))
            {
                origImage_bitmap = new System.Drawing.Bitmap(decoded);
            }
            
            //Draw Filter on Bitmap
            System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(origImage_bitmap);
            // Source and destination are the same bitmap and the same pixel rectangle, so each
            // pixel is replaced in place by its colour passed through the matrix, at one-to-one
            // size.
            graphics.DrawImage(origImage_bitmap, new System.Drawing.Rectangle(0, 0, origImage.PixelWidth, origImage.PixelHeight),
                0, 0, origImage.PixelWidth, origImage.PixelHeight, System.Drawing.GraphicsUnit.Pixel, imageAttributes);

            // Convert Systen.Drawing.Bitmap to BitmapImage
            System.IO.MemoryStream contextMemoryStream = new System.IO.MemoryStream();
            memStream.Close();
            origImage_bitmap.Save(contextMemoryStream, ImageFormat.Png);
            contextMemoryStream.Position = 0;
            encoder = null;
            origImage_bitmap.Dispose();
            origImage_bitmap = null;

            BitmapImage newImage = new BitmapImage();
            newImage.BeginInit();
            // As in GetBlur, OnLoad decodes everything in EndInit, so the returned image no longer
            // depends on contextMemoryStream.
            newImage.CacheOption = BitmapCacheOption.OnLoad;
            newImage.StreamSource = contextMemoryStream;
            newImage.EndInit();
            contextMemoryStream.Close();
            graphics.Dispose();
            origImage = null;

            // Ownership of the attributes ends here; a caller that keeps a reference must not draw
            // with it again.
            imageAttributes.Dispose();
            return newImage;
        }
    }
}
