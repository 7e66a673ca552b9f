using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;

namespace Barcodes.DataMatrix.Internal {
	/// <summary>
	/// Drawing of the encoded matrix to graphics, image files and the clipboard.
	/// </summary>
	internal sealed partial class MatrixRenderer
	{
		private int QuietModules
		{
			get { return m_bQuietZone ? m_nQuietZoneModules : 0; }
		}

		/// <summary>
		/// Draws the matrix with its quiet zone as large as whole pixels per module allow, aligned
		/// in rect. bEraseAll fills all of rect with the background, otherwise only the matrix and
		/// its quiet zone; a transparent renderer fills no background.
		/// </summary>
		public void Draw(Graphics g, Rectangle rect, bool bEraseAll)
		{
			Update();
			if (m_LastError != ErrorCodes.EC_OK)
			{
				if (!m_bTransparent && bEraseAll)
					g.FillRectangle(m_BackBrush, rect);
				return;
			}
			int w = m_DrawMatrix.Width + 2 * QuietModules, h = m_DrawMatrix.Height + 2 * QuietModules;
			float size = Math.Min((float)rect.Width / w, (float)rect.Height / h);
			if (size >= 1)
				size = (float)Math.Floor(size);
			int cx = (int)(size * w), cy = (int)(size * h);
			m_DrawRect = new Rectangle(rect.X + (rect.Width - cx) * (int)m_AlignH / 2, rect.Y + (rect.Height - cy) * (int)m_AlignV / 2, cx, cy);
			if (!m_bTransparent)
				g.FillRectangle(m_BackBrush, bEraseAll ? rect : m_DrawRect);
			m_DrawMatrix.Paint(g, m_ForeBrush, m_DrawRect.X + QuietModules * size, m_DrawRect.Y + QuietModules * size, size);
		}

		/// <summary>
		/// Encodes if needed and checks that a drawing of cx by cy pixels has a pixel per module.
		/// </summary>
		private ErrorCodes CheckSize(int cx, int cy)
		{
			Update();
			if (m_LastError != ErrorCodes.EC_OK)
				return m_LastError;
			if (cx < m_DrawMatrix.Width + 2 * QuietModules || cy < m_DrawMatrix.Height + 2 * QuietModules)
				return ErrorCodes.EC_INVALIDSIZE;
			return ErrorCodes.EC_OK;
		}

		private static double ToPixels(double v, Dimensions dm, double dpi)
		{
			switch (dm)
			{
				case Dimensions.dmMils:
					return v * dpi / 1000;
				case Dimensions.dmInches:
					return v * dpi;
				case Dimensions.Millimeters:
					return v * dpi / MILIMETERS_IN_INCH;
			}
			return v;
		}

		private static int Round(double v)
		{
			return (int)Math.Round(v);
		}

		/// <summary>
		/// The drawing on a cx by cy bitmap; a transparent one gets white behind it unless keepAlpha.
		/// </summary>
		private ErrorCodes Render(int cx, int cy, bool keepAlpha, out Bitmap bmp)
		{
			bmp = null;
			ErrorCodes ec = CheckSize(cx, cy);
			if (ec != ErrorCodes.EC_OK)
				return ec;
			try
			{
				bmp = new Bitmap(cx, cy);
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;		// too large for GDI+
			}
			using (Graphics g = Graphics.FromImage(bmp))
			{
				if (m_bTransparent && !keepAlpha)
					g.Clear(Color.White);
				Draw(g, new Rectangle(0, 0, cx, cy), true);
			}
			return ErrorCodes.EC_OK;
		}

		/// <summary>
		/// Saves a cx by cy image in the format of the file extension (bmp, gif, jpg, png, tif).
		/// </summary>
		public ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm)
		{
			string ext = sFileName == null ? "" : Path.GetExtension(sFileName).ToLowerInvariant();
			ImageFormat format = ext == ".bmp" ? ImageFormat.Bmp : ext == ".gif" ? ImageFormat.Gif : ext == ".png" ? ImageFormat.Png
				: ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : null;
			if (format == null || lRes <= 0)
				return ErrorCodes.EC_INVALIDARG;
			Bitmap bmp;
			ErrorCodes ec = Render(Round(ToPixels(cx, dm, lRes)), Round(ToPixels(cy, dm, lRes)), format == ImageFormat.Png, out bmp);
			if (ec != ErrorCodes.EC_OK)
				return ec;
			try
			{
				bmp.SetResolution(lRes, lRes);
				if (format == ImageFormat.Jpeg)
				{
					EncoderParameters p = new EncoderParameters(1);
					p.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)m_nJPEGQuality);
					bmp.Save(sFileName, Array.Find(ImageCodecInfo.GetImageEncoders(), e => e.FormatID == ImageFormat.Jpeg.Guid), p);
				}
				else
					bmp.Save(sFileName, format);
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;
			}
			finally
			{
				bmp.Dispose();
			}
			return ErrorCodes.EC_OK;
		}

		/// <summary>
		/// Puts a cx by cy pixel image on the clipboard; the image is kept until the next copy.
		/// </summary>
		public ErrorCodes CopyToClipboard(int cx, int cy)
		{
			Bitmap bmp;
			ErrorCodes ec = Render(cx, cy, false, out bmp);
			if (ec != ErrorCodes.EC_OK)
				return ec;
			try
			{
				Clipboard.SetImage(bmp);
			}
			catch (Exception)
			{
				bmp.Dispose();
				return ErrorCodes.EC_FAIL;
			}
			if (m_LastConvertedImage != null)
				m_LastConvertedImage.Dispose();
			m_LastConvertedImage = bmp;
			return ErrorCodes.EC_OK;
		}

		public ErrorCodes DrawMatrixToSize(double x, double y, double cx, double cy, Dimensions dm, IntPtr hDC)
		{
			if (hDC == IntPtr.Zero)
				return ErrorCodes.EC_INVALIDARG;
			try
			{
				using (Graphics g = Graphics.FromHdc(hDC))
					return DrawMatrixToSize(x, y, cx, cy, dm, g);
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;
			}
		}

		/// <summary>
		/// Draws into the rectangle x, y, cx, cy given in dm units at the resolution of gr, in pixels
		/// whatever the page unit of gr, which is restored afterwards.
		/// </summary>
		public ErrorCodes DrawMatrixToSize(double x, double y, double cx, double cy, Dimensions dm, Graphics gr)
		{
			if (gr == null)
				return ErrorCodes.EC_INVALIDARG;
			Rectangle rect = new Rectangle(Round(ToPixels(x, dm, gr.DpiX)), Round(ToPixels(y, dm, gr.DpiY)),
				Round(ToPixels(cx, dm, gr.DpiX)), Round(ToPixels(cy, dm, gr.DpiY)));
			ErrorCodes ec = CheckSize(rect.Width, rect.Height);
			if (ec != ErrorCodes.EC_OK)
				return ec;
			GraphicsUnit unit = gr.PageUnit;
			float scale = gr.PageScale;
			try
			{
				gr.PageUnit = GraphicsUnit.Pixel;
				gr.PageScale = 1;
				Draw(gr, rect, true);
			}
			finally
			{
				gr.PageUnit = unit;
				gr.PageScale = scale;
			}
			return ec;
		}

		/// <summary>
		/// Size of the drawn matrix with its quiet zone for a module of lModule (dmIn units) in dmOut units.
		/// </summary>
		public ErrorCodes GetMatrixSize(double lModule, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double width, out double height)
		{
			width = height = 0;
			Update();
			if (m_LastError != ErrorCodes.EC_OK)
				return m_LastError;
			if (lModule <= 0 || xRes <= 0 || yRes <= 0)
				return ErrorCodes.EC_INVALIDARG;
			width = ToPixels(lModule, dmIn, xRes) * (m_DrawMatrix.Width + 2 * QuietModules) / ToPixels(1, dmOut, xRes);
			height = ToPixels(lModule, dmIn, yRes) * (m_DrawMatrix.Height + 2 * QuietModules) / ToPixels(1, dmOut, yRes);
			return ErrorCodes.EC_OK;
		}
	}
}
