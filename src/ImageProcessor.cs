using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Threading;

namespace ImageResizer
{
    /// <summary>
    /// Resizes queued items one at a time on a background thread of its own, so other pool work is
    /// not held up, and raises ImageProcessed there once per item, failed ones included with their
    /// Error set.
    /// </summary>
    public class ImageProcessor : Component
    {
        public event EventHandler<ImageProcessorEventArgs> ImageProcessed;

        private readonly BlockingCollection<ImageItemInfo> m_queue = new BlockingCollection<ImageItemInfo>();

        public ImageProcessor(IContainer container)
        {
            container.Add(this);
            Thread thread = new Thread(() =>
            {
                foreach (ImageItemInfo item in m_queue.GetConsumingEnumerable())
                {
                    Process(item);
                }
            });
            thread.IsBackground = true;
            thread.Start();
        }

        public void AddItem(ImageItemInfo item)
        {
            m_queue.Add(item);
        }

        protected override void Dispose(bool disposing)
        {
            m_queue.CompleteAdding();
            base.Dispose(disposing);
        }

        private void Process(ImageItemInfo item)
        {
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
