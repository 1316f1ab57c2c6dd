/*
 * Holds one image's source and target paths, a size and an exception as plain read-write
 * properties, with no checks and only the fields' default values.
 */
using System;

namespace ImageResizer
{
    public class ImageItemInfo
    {
        private string m_source;
        private string m_target;
        private int m_size;
        /// <summary>
        /// Stays null unless a caller sets an exception.
        /// </summary>
        private Exception m_error;

        public Exception Error
        {
            get { return m_error; }
            set { m_error = value; }
        }

        public int Size
        {
            get { return m_size; }
            set { m_size = value; }
        }

        public string Target
        {
            get { return m_target; }
            set { m_target = value; }
        }
     
        public string Source
        {
            get { return m_source; }
            set { m_source = value; }
        }

    }

  
}
