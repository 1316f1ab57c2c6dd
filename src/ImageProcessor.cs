using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Threading;

namespace ImageResizer
{
    /// <summary>
    /// Resizes queued items on pool threads and raises ImageProcessed there once per item, failed
    /// ones included with their Error set.
    /// </summary>
    public class ImageProcessor : Component
    {
        public event EventHandler<ImageProcessorEventArgs> ImageProcessed;

        public ImageProcessor(IContainer container)
        {
            container.Add(this);
        }

        public void AddItem(ImageItemInfo item)
        {
            ThreadPool.QueueUserWorkItem(Process, item);
        }

        private void Process(object state)
        {
            ImageItemInfo item = (ImageItemInfo)state;
            try
            {
                using (Image src = Image.FromFile(item.Source))
                using (Image target = Utils.ResizeImage(src, item.Size))
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(item.Target));
                    Utils.SaveClosestPossibleImage(item.Target, target, src, new JpgOptions());
                }
            }
            catch (Exception e)
            {
                item.Error = e;
            }

            EventHandler<ImageProcessorEventArgs> handler = ImageProcessed;
            if (handler != null)
            {
                handler(this, new ImageProcessorEventArgs(item));
            }
        }
    }
}
