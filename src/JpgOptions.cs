/*
 * Holds optional JPEG encoding settings and turns them into GDI+ encoder parameters.
 */
using System.Collections.Generic;
using System.Drawing.Imaging;

namespace ImageResizer
{
	public class JpgOptions
	{
		public int? Quality
		{
			get;
			set;
		}

		internal EncoderParameters CreateParameters()
		{
			var paramList = new List<EncoderParameter>();

			if (Quality.HasValue)
				paramList.Add(new EncoderParameter(Encoder.Quality, (long)Quality.Value));

			// Stays null when Quality is unset, so callers receive null rather than an empty
			// parameter set.
			EncoderParameters parms = null;
			if (paramList.Count > 0)
			{
				parms = new EncoderParameters();
				parms.Param = paramList.ToArray();
			}
			return parms;
		}
	}
}
