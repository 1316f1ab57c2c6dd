/*
 * Carries the ImageItemInfo that an image processor event concerns. Handlers can replace it
 * through Item.
 */
using System;
using System.Drawing.Imaging;

namespace ImageResizer
{
	public class ImageProcessorEventArgs : EventArgs
	{
		private ImageItemInfo m_item;

		public ImageItemInfo Item
		{
			get { return m_item; }
			set { m_item = value; }
		}

		public ImageProcessorEventArgs(ImageItemInfo item)
		{
			this.m_item = item;
		}
	}
}
