/*
 * Declares a callback signature that takes a sender object and a boolean completion flag.
 */
using System.Windows.Forms;

namespace ImageResizer
{
	public delegate void WorkCompleteDelegate(object sender, bool complete);
}
