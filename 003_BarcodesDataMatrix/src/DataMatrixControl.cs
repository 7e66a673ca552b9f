using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Barcodes.DataMatrix.Internal;

namespace Barcodes.DataMatrix
{
	#region .Net wrapper class

	/// <summary>
	/// DataMatrix barcode .Net Wrapper Class
	/// </summary>
	[ToolboxBitmap(typeof(DataMatrixControl), "main.bmp")]
	public class DataMatrixControl : System.Windows.Forms.Control, System.ComponentModel.ISupportInitialize
	{
		private MatrixRenderer m_Renderer;

		public DataMatrixControl()
		{
			// The renderer is created before anything else because every property, event handler
			// and paint call on this control forwards to it.
			m_Renderer = new MatrixRenderer();
			// Opaque tells WinForms the control paints its whole client area itself, so no
			// separate background erase happens before OnPaint; ResizeRedraw makes every resize
			// repaint the whole control, which the alignment and quiet zone need.
			this.SetStyle(ControlStyles.Opaque | ControlStyles.ResizeRedraw, true);
		}

		#region Events

		#region Events declarations
		
		/// <summary>
		/// Occurs when DataToEncode has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler DataToEncodeChanged;

		/// <summary>
		/// Occurs when PreferredFormats has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler PreferredFormatChanged;

		/// <summary>
		/// Occurs when the Encoding mode has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler EncodingModeChanged;

		/// <summary>
		/// Occurs when Orientation has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler OrientationChanged;

		/// <summary>
		/// Occurs when Transparent property has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler TransparentChanged;

		/// <summary>
		/// Occurs when QuietZone property has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler QuietZoneChanged;

		/// <summary>
		/// Occurs when horizontalalignment has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler AlignHChanged;

		/// <summary>
		/// Occurs when verticalalignment has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler AlignVChanged;

		/// <summary>
		/// Occurs when Structured append parameter has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler StructuredAppendChanged;

		/// <summary>
		/// Occurs when Structured append pos parameter has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler StructuredAppendPosChanged; 

		/// <summary>
		/// Occurs when Structured append total number of matrix has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler StructuredAppendTotalChanged; 

		/// <summary>
		/// Occurs when Structured append ID has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler StructuredAppendIDChanged;

		/// <summary>
		/// Occurs when QuietZoneSize has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler QuietZoneSizeChanged;

		/// <summary>
		/// Occurs when MatrixFormat has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler MatrixFormatChanged;

		/// <summary>
		/// Occurs when FreezeEncode has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler FreezeEncodeChanged;

		/// <summary>
		/// Occurs when JPEGQuality has been changed.
		/// </summary>
		[Category("DataMatrix"), Localizable(false), Browsable(true), Description("")]
		public event System.EventHandler  JPEGQualityChanged;

		#endregion

		#region Protected OnEventX() methods

		/// <summary>
		/// Raise DataToEncodeChanged event
		/// </summary>
		protected virtual void OnDataToEncodeChanged()
		{
			if(DataToEncodeChanged != null)
				DataToEncodeChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise PreferredFormatChanged event
		/// </summary>
		protected virtual void OnPreferredFormatChanged()
		{
			if(PreferredFormatChanged != null)
				PreferredFormatChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise EncodingModeChanged event
		/// </summary>
		protected virtual void OnEncodingModeChanged()
		{
			if (EncodingModeChanged != null)
				EncodingModeChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise  OrientationChanged event
		/// </summary>
		protected virtual void OnOrientationChanged()
		{
			if (OrientationChanged != null)
				OrientationChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise TransparentChanged event
		/// </summary>
		protected virtual void OnTransparentChanged()
		{
			if (TransparentChanged != null)
				TransparentChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise QuietZoneChanged event
		/// </summary>
		protected virtual void OnQuietZoneChanged()
		{
			if (QuietZoneChanged != null)
				QuietZoneChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise AlignHChanged event
		/// </summary>
		protected virtual void OnAlignHChanged()
		{
			if (AlignHChanged != null)
				AlignHChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise AlignVChanged event
		/// </summary>
		protected virtual void OnAlignVChanged()
		{
			if (AlignVChanged != null)
				AlignVChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise StructuredAppendChanged event
		/// </summary>
		protected virtual void OnStructuredAppendChanged()
		{
			if (StructuredAppendChanged != null)
				StructuredAppendChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise StructuredAppendPosChanged event
		/// </summary>
		protected virtual void OnStructuredAppendPosChanged()
		{
			if (StructuredAppendPosChanged != null)
				StructuredAppendPosChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise StructuredAppendTotalChanged event
		/// </summary>
		protected virtual void OnStructuredAppendTotalChanged()
		{
			if (StructuredAppendTotalChanged != null)
				StructuredAppendTotalChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise StructuredAppendIDChanged event
		/// </summary>
		protected virtual void OnStructuredAppendIDChanged()
		{
			if (StructuredAppendIDChanged != null)
				StructuredAppendIDChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise QuietZoneSizeChanged event
		/// </summary>
		protected virtual void OnQuietZoneSizeChanged()
		{
			if (QuietZoneSizeChanged != null)
				QuietZoneSizeChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise MatrixFormatChanged event
		/// </summary>
		protected virtual void OnMatrixFormatChanged()
		{
			if (MatrixFormatChanged != null)
				MatrixFormatChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise FreezeEncodeChanged event
		/// </summary>
		protected virtual void OnFreezeEncodeChanged()
		{
			if (FreezeEncodeChanged != null)
				FreezeEncodeChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raise JPEGQualityChanged event
		/// </summary>
		protected virtual void OnJPEGQualityChanged()
		{
			if (JPEGQualityChanged != null)
				JPEGQualityChanged(this, EventArgs.Empty);
		}

		#endregion

		#endregion

		#region ISupportInitialize Members

		/// <summary>
		/// Signals the object that initialization is starting.
		/// </summary>
		public void BeginInit()
		{
			// BeginInit and FreezeEncode share the same renderer flag, so a designer init block
			// also shows up as FreezeEncode being true until EndInit runs.
			this.m_Renderer.m_bInit = true;
		}

		/// <summary>
		/// Signals the object that initialization is complete.
		/// </summary>
		public void EndInit()
		{
			// This clears the flag directly and does not call Invalidate, unlike the FreezeEncode
			// setter.
			this.m_Renderer.m_bInit = false;
		}

		/// <summary>
		/// Draws the barcode to the current graphics.
		/// </summary>
		/// <param name="pe">A System.Windows.Forms.PaintEventArgs that contains the event data</param>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs pe)
		{
			// The renderer paints the full client rectangle; with the Opaque style set, this call
			// is the only thing that fills the control's background.
			this.m_Renderer.Draw(pe.Graphics, base.ClientRectangle, true);
			// The base call comes after drawing so any Paint event handlers draw on top of the
			// barcode.
			base.OnPaint(pe);
		}

		#endregion //ISupportInitialize Members
		
		#region public properties 
		
		/// <summary>
		/// Gets or sets the data to encode.
		/// </summary>
		/// <value>data to encode as a string</value>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public string DataToEncode
		{
			get
			{
				return this.m_Renderer.DataToEncode;
			}
			set
			{
				if (this.m_Renderer.DataToEncode != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					// The changed event fires after the new value is stored, so a handler that
					// reads DataToEncode sees the new text.
					// An equal string exits early through the inequality check, so setting the
					// same text raises no events and does not repaint.
					this.m_Renderer.DataToEncode = value;
					OnDataToEncodeChanged();
					base.Invalidate();
					// MatrixFormatChanged is raised after the new value is stored and only when
					// the resolved format differs, so handlers of that event see the new size.
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the preferred matrix format.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public PreferredFormats PreferredFormat
		{
			get
			{
				return this.m_Renderer.PreferredFormat;
			}
			set
			{
				if (this.m_Renderer.PreferredFormat != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					// As with the other setters, the changed event runs after the stored value is
					// updated.
					this.m_Renderer.PreferredFormat = value;
					OnPreferredFormatChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the encoding mode for the barcode.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public EncodingModes EncodingMode
		{
			get
			{
				return this.m_Renderer.EncodingMode;
			}
			set
			{
				if (this.m_Renderer.EncodingMode != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					this.m_Renderer.EncodingMode = value;
					OnEncodingModeChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the orientation of the barcode.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public Orientations Orientation
		{
			get
			{
				return this.m_Renderer.Orientation;
			}
			set
			{
				if (this.m_Renderer.Orientation != value)
				{
					// Orientation only changes how the symbol is drawn, so there is no format
					// comparison here.
					this.m_Renderer.Orientation = value;
					OnOrientationChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Determines whether the bitmap will be transparent or not.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool Transparent
		{
			get
			{
				return this.m_Renderer.Transparent;
			}
			set
			{
				if (this.m_Renderer.Transparent != value)
				{
					// Transparency only affects drawing, so the resolved format is not compared.
					this.m_Renderer.Transparent = value;
					OnTransparentChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Determines whether the bitmap will have a quiet zone on the edges or not.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool QuietZone
		{
			get
			{
				return this.m_Renderer.IncludeQuietZones;
			}
			set
			{
				if (this.m_Renderer.IncludeQuietZones != value)
				{
					// The quiet zone affects only the margin around the symbol, not the resolved
					// format.
					this.m_Renderer.IncludeQuietZones = value;
					OnQuietZoneChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Determines the way the matrix is horizontally centered
		/// in the containing bitmap.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public HorizontalAlignment AlignH
		{
			get
			{
				return this.m_Renderer.AlignmentHorizontal;
			}
			set
			{
				if (this.m_Renderer.AlignmentHorizontal != value)
				{
					this.m_Renderer.AlignmentHorizontal = value;
					OnAlignHChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Determines the way the matrix is vertically centered
		/// in the containing bitmap.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public VerticalAlignment AlignV
		{
			get
			{
				return this.m_Renderer.AlignmentVertical;
			}
			set
			{
				if (this.m_Renderer.AlignmentVertical != value)
				{
					this.m_Renderer.AlignmentVertical = value;
					OnAlignVChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Sets or gets value of Structured Append parameter.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool StructuredAppend
		{
			get
			{
				return this.m_Renderer.StructuredAppend;
			}
			set
			{
				if (this.m_Renderer.StructuredAppend != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					this.m_Renderer.StructuredAppend = value;
					OnStructuredAppendChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Sets or gets value of Structured Append pos parameter.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public int StructuredAppendPos
		{
			get
			{
				return this.m_Renderer.StructuredAppendPos;
			}
			set
			{
				if (this.m_Renderer.StructuredAppendPos != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					// Every structured append parameter goes through the same before and after
					// format comparison, as the header can affect the capacity.
					this.m_Renderer.StructuredAppendPos = value;
					OnStructuredAppendPosChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Sets or gets value of Structured Append total number of matrix parameter.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public int StructuredAppendTotal
		{
			get
			{
				return this.m_Renderer.StructuredAppendTotal;
			}
			set
			{
				if (this.m_Renderer.StructuredAppendTotal != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					this.m_Renderer.StructuredAppendTotal = value;
					OnStructuredAppendTotalChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Sets or gets value of Structured Append ID parameter.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public int StructuredAppendID
		{
			get
			{
				return this.m_Renderer.StructuredAppendID;
			}
			set
			{
				if (this.m_Renderer.StructuredAppendID != value)
				{
					// to resize...
					PreferredFormats old = this.m_Renderer.FullMatrixFormat;
					this.m_Renderer.StructuredAppendID = value;
					OnStructuredAppendIDChanged();
					base.Invalidate();
					if (old != this.m_Renderer.FullMatrixFormat)
						OnMatrixFormatChanged();
				}
			}
		}

		/// <summary>
		/// Sets or gets value of quiet zone size in drawing units
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public int QuietZoneSize
		{
			get
			{
				return this.m_Renderer.QuietZoneModules;
			}
			set
			{
				if (this.m_Renderer.QuietZoneModules != value)
				{
					// The size in modules changes only the margin, so the format is not rechecked
					// here.
					this.m_Renderer.QuietZoneModules = value;
					OnQuietZoneSizeChanged();
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Checks whether input data may be encoded on matrix.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool IsDataToEncodeOk
		{
			get
			{
				return this.m_Renderer.IsDataToEncodeOk;
			}
		}

		/// <summary>
		/// Checks whether information may be encoded on matrix.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool IsMatrixSizeOk
		{
		get
		{
			return this.m_Renderer.IsMatrixSizeOk;
		}
		}

		/// <summary>
		/// Gets value of used matrix format
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public PreferredFormats MatrixFormat
		{
			get
			{
				return this.m_Renderer.FullMatrixFormat;
			}
		}

		/// <summary>
		/// Gets/sets background colour of matrix.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public override Color BackColor
		{
			get
			{
				return this.m_Renderer.BackgroundColor;
			}
			// A repaint happens only when the renderer's colour actually changes; the base
			// property is kept in step so code that reads Control.BackColor agrees with it.
			set
			{
				// The comparison is against the renderer's colour, not the base control's colour.
				if (this.m_Renderer.BackgroundColor != value)
				{
					this.m_Renderer.BackgroundColor = value;
					base.BackColor = value;
					base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets/sets foreground colour of matrix.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public override Color ForeColor
		{
			get
			{
				return this.m_Renderer.ForegroundColor;
			}
			set
			{
				if (this.m_Renderer.ForegroundColor != value)
				{
					// The base ForeColor is set too so that inherited behaviour sees the same
					// colour as the renderer.
					this.m_Renderer.ForegroundColor = value;
					base.ForeColor = value;
					base.Invalidate();
				}
			}
		}
			
		/// <summary>
		/// Gets/sets freeze encode property.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public bool FreezeEncode
		{
			get
			{
				return this.m_Renderer.m_bInit;
			}
			set
			{
				// This reads the same flag that BeginInit and EndInit set.
				if (this.m_Renderer.m_bInit != value)
				{
					this.m_Renderer.m_bInit = value;
					OnFreezeEncodeChanged();
					// The control repaints only when unfrozen; while frozen, changes are held back
					// and no invalidate is needed.
					if (value == false)
						base.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets/sets JPEG quality.
		/// </summary>
		[Browsable(true), Category("DataMatrix"), Description(""), Localizable(false)]
		public int JPEGQuality
		{
			get
			{
				return this.m_Renderer.m_nJPEGQuality;
			}
			set
			{
				// The value is stored without a range check and without Invalidate, since JPEG
				// quality only affects saved images and not the on-screen paint.
				if (this.m_Renderer.m_nJPEGQuality != value)
				{
					this.m_Renderer.m_nJPEGQuality = value;
					OnJPEGQualityChanged();
				}
			}
		}

		#endregion

		#region public methods

		/// <summary>
		/// Save the barcode to an image.
		/// </summary>
		/// <param name="cx">Maximum linear cluster size of the target barcode (expressed in inches or centimetres)</param>
		/// <param name="cy">Minimum linear cluster size of the target barcode (expressed in inches or centimetres)</param>
		/// <param name="sFileName">Destination image filename with path and extension</param>
		/// <param name="lRes">Required resolution (DPI).</param>
		/// <param name="dm">Indicates whether the source parameters are expressed in inches or centimentres.</param>
		/// <returns>One of the ErrorCodes values</returns>
		public ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm)
		{
			// The width and height are in the units chosen by dm; the result reports failure as an
			// ErrorCodes value instead of throwing an exception.
			return this.m_Renderer.SaveToImageFile(cx, cy, sFileName, lRes, dm);
		}

		/// <summary>
		/// Copy the barcode to the clipboard.
		/// </summary>
		/// <param name="cx">Width of the clipboard image</param>
		/// <param name="cy">Height of the clipboard image</param>
		/// <returns>One of the ErrorCodes values</returns>
		public ErrorCodes CopyToClipboard(int cx, int cy)
		{
			return this.m_Renderer.CopyToClipboard(cx, cy);
		}

		/// <summary>
		/// Draws the barcode onto a device context.
		/// </summary>
		/// <param name="x">Left margin of the required barcode (left to right script)</param>
		/// <param name="y">Maximum Y-coordinate of the required barcode (bottom-top script)</param>
		/// <param name="cx">Horizontal size of the required barcode</param>
		/// <param name="cy">Vertical cluster size (i.e. height) of the required barcode</param>
		/// <param name="dm">Indicates whether the source parameters are expressed in inches or centimentres.</param>
		/// <param name="hDC">Device context of the required graphical display pane</param>
		/// <returns>One of the ErrorCodes values</returns>
		public ErrorCodes DrawMatrixToSize(double x, double y, double cx, double cy, Dimensions dm, IntPtr hDC)
		{
			// The two overloads differ only in the target: one takes a raw device context handle,
			// the other takes a Graphics object.
			return this.m_Renderer.DrawMatrixToSize(x, y, cx, cy, dm, hDC);
		}

		/// <summary>
		/// Draws the barcode in a Graphics Device context.
		/// </summary>
		/// <param name="x">Left margin of the required barcode (left to right script)</param>
		/// <param name="y">Maximum Y-coordinate of the required barcode (bottom-top script)</param>
		/// <param name="cx">Horizontal size of the required barcode</param>
		/// <param name="cy">Vertical cluster size (i.e. height) of the required barcode</param>
		/// <param name="dm">Indicates whether the source parameters are expressed in inches or centimentres.</param>
		/// <param name="gr">The target Graphics device context</param>
		/// <returns>One of the ErrorCodes values</returns>
		public ErrorCodes DrawMatrixToSize(double x, double y, double cx, double cy, Dimensions dm, Graphics gr)
		{
			return this.m_Renderer.DrawMatrixToSize(x, y, cx, cy, dm, gr);
		}

		/// <summary>
		/// Returns the dimensions of barcode together with specified margins.
		/// </summary>
		/// <param name="lModule">The width of the smallest barcode cluster (expressed in inches or centimentres).</param>
		/// <param name="xRes">The X resolution of the device context, expressed in dots per inch (DPI).</param>
		/// <param name="yRes">The Y resolution of the device context, expressed in dots per inch (DPI).</param>
		/// <param name="dmIn">Indicates whether the source parameters are expressed in inches or centimentres.</param>
		/// <param name="dmOut">Indicates whether the required output parameters are expressed in inches or centimentres.</param>
		/// <param name="width">The horizontal cluster size of the barcode (i.e. width).</param>
		/// <param name="height">The vertical cluster size of the barcode (i.e. height).</param>
		public ErrorCodes GetMatrixSize(double lModule, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double width, out double height)
		{
			// width and height are always assigned, because they are out parameters, even when an
			// error code is returned.
			return this.m_Renderer.GetMatrixSize(lModule, xRes, yRes, dmIn, dmOut, out width, out height);
		}
		
		/// <summary>
		/// Returns information about the barcode object.
		/// </summary>
		public string About()
		{
			return ResourceStrings.ReadSegment108();
		}

		#endregion //public methods
	}

	#endregion //.Net wrapper class

}//namespace
