/*
 * Attribute that carries a fixed width and height, exposed as a Size.
 */
using System;
using System.Drawing;

namespace ImageResizer {
	class SizeAttribute : Attribute
	{
		Size m_size;

		public SizeAttribute(int width, int height)
		{
			m_size = new Size(width, height);
		}

		public Size Size
		{
			get { return m_size; }
		}
	}
}
