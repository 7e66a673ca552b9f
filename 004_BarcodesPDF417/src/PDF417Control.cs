/*
 * Wraps a PDF417 barcode generator as a Windows Forms control: one private writer object, created
 * in the constructor, holds every encoding and appearance setting, and all drawing and export is
 * handed to it. Property getters read straight from the writer. Most setters compare the new value
 * with the writer's, store it, raise their own change event through a protected virtual On method,
 * and queue a repaint with Invalidate. OnPaint hands the framework's Graphics and the client
 * rectangle to the writer. The export, drawing, sizing and error-text methods forward their
 * arguments to the writer and return its result unchanged.
 */
using System;
using Barcodes.PDF417;

namespace Barcodes.PDF417
{
	/// <summary>
	/// PDF417Control is a .Net component for generating PDF417 symbols.
	/// </summary>
	[System.Drawing.ToolboxBitmap(typeof(PDF417Control), "main.bmp")] 
    public class PDF417Control : System.Windows.Forms.Control, System.ComponentModel.ISupportInitialize
    {
        /// <summary>
        /// One private delegate field backs each public change event below. A field stays null
        /// until its first handler is added, and the matching On method checks for that null before
        /// invoking.
        /// </summary>
        private EventHandler dataToEncodeChanged;
        private EventHandler compactionModeChanged;
        private EventHandler errorCorrectionLevelChanged;
        private EventHandler dataColumnsChanged;
        private EventHandler dataRowsChanged;
        private EventHandler compactPDFChanged;
        private EventHandler quietZoneChanged;
        private EventHandler y2XRatioChanged;
        private EventHandler orientationChanged;
        private EventHandler transparentChanged;
        /// <summary>
        /// Horizontal and vertical alignment have separate events, so a handler that must react to
        /// both alignments has to subscribe to both.
        /// </summary>
        private EventHandler alignHChanged;
        private EventHandler alignVChanged;
        private EventHandler macroPDFChanged;
        private EventHandler macroPDFSegmentCountChanged;
        private EventHandler macroPDFSegmentIdxChanged;
        private EventHandler macroPDFFileIDChanged;
        private EventHandler macroPDFFileNameChanged;
        private EventHandler macroPDFTimeStampChanged;
        private EventHandler macroPDFSenderChanged;
        private EventHandler macroPDFAddresseeChanged;
        private EventHandler macroPDFFileSizeChanged;
        private EventHandler macroPDFChecksumChanged;
        /// <summary>
        /// The JPEGQuality setter raises this event but does not call Invalidate, so a change here
        /// never repaints the control.
        /// </summary>
        private EventHandler jpegQualityChanged;

        /// <summary>
        /// The FreezeEncode setter raises this event on both transitions of the flag, although it
        /// only repaints on the transition to false.
        /// </summary>
        private EventHandler freezeEncodeChanged;
		/// <summary>
		/// Assigned only in the constructor and never replaced in this class. Every getter, setter,
		/// paint and export call therefore reaches the same instance, and the control keeps no copy
		/// of any setting that could drift from it.
		/// </summary>
		private Barcodes.PDF417.Internals.BarcodeWriter writer;

		/// <summary>
		/// Creates new instance of the control.
		/// </summary>
		public PDF417Control()
		{
			// Created before SetStyle and before any property can be touched, so getters never see
			// a null writer. The default value of every property is whatever this new writer
			// starts with.
			this.writer = new Barcodes.PDF417.Internals.BarcodeWriter();
			// Opaque stops Windows Forms from painting the background before OnPaint, so the whole
			// client rectangle is left to the writer's Paint. ResizeRedraw makes every resize repaint
			// the full control instead of only the newly exposed strip, which matters because
			// painting is driven by ClientRectangle.
			this.SetStyle(System.Windows.Forms.ControlStyles.Opaque | System.Windows.Forms.ControlStyles.ResizeRedraw, true); 
		}
		/// <summary>
		/// Starts the initialization of control parameters.
		/// </summary>
		public void BeginInit() 
		{
		}

		/// <summary>
		/// Ends the initialization of control parameters.
		/// </summary>
		public void EndInit()
		{
		}


		///<summary>
		///Handles OnPaint event.
		///</summary>

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs pe)
		{	
			// Drawing is fully delegated: the writer gets the framework's Graphics and the whole
			// client rectangle as the area to place the symbol in.
			this.writer.Paint(pe.Graphics, this.ClientRectangle);
			// Called after the writer has drawn. Handlers on the control's standard Paint event,
			// which Control.OnPaint raises, therefore draw on top of the barcode rather than
			// underneath it.
			base.OnPaint(pe);
		}

		/// <summary>
		/// Browsable(true) and Category("PDF417") list the event in the designer's events grid
		/// under a PDF417 group. The same attribute set, in varying order, is repeated on every
		/// event and property; attribute order has no effect.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description("")]		 
		public event EventHandler DataToEncodeChanged
		{
			// The custom add accessor combines the handler into the private field. Adding the same
			// handler twice makes it run twice per change.
			add
			{
				this.dataToEncodeChanged += value;
			}
			// Removing a handler that was never added leaves the field unchanged. Removing one
			// that was added twice takes out only its last occurrence.
			remove
			{
				this.dataToEncodeChanged -= value;
			}
		}

		/// <exclude/>
		protected virtual void OnDataToEncodeChanged()
		{
			// Null means no subscribers, so nothing is raised. Otherwise every handler runs
			// synchronously on the caller's thread, with this control as sender and
			// EventArgs.Empty. Handlers get neither the old nor the new value and must read the
			// property to learn it.
			if (this.dataToEncodeChanged != null)
				this.dataToEncodeChanged(this, System.EventArgs.Empty);
		}

		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler CompactionModeChanged
		{
			add
			{
				this.compactionModeChanged += value;
			}
			remove
			{
				this.compactionModeChanged -= value;
			}
		}

		/// <exclude/>
		protected virtual void OnCompactionModeChanged()
		{
			// Because it is protected virtual, a derived control can override this to react to
			// compaction changes without subscribing. An override that does not call the base
			// method stops CompactionModeChanged from reaching subscribers.
			if (this.compactionModeChanged != null)
				this.compactionModeChanged(this, System.EventArgs.Empty);
		}
	
		[
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler ErrorCorrectionLevelChanged
		{
			add
			{
				this.errorCorrectionLevelChanged += value;
			}
			remove
			{
				this.errorCorrectionLevelChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnErrorCorrectionLevelChanged()
		{
			// Raised only from the ErrorCorrectionLevel setter, and only when the new enum value
			// differs from the writer's current one.
			if (this.errorCorrectionLevelChanged != null)
				this.errorCorrectionLevelChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Description(""),	
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler DataColumnsChanged
		{
			add
			{
				this.dataColumnsChanged += value;
			}
			remove
			{
				this.dataColumnsChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnDataColumnsChanged()
		{
			// Raised only by the DataColumns setter. Columns and rows are independent events, so
			// code that sets both receives two notifications.
			if (this.dataColumnsChanged != null)
				this.dataColumnsChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false),
		System.ComponentModel.Description(""),
		System.ComponentModel.Category("PDF417")]
		public event EventHandler DataRowsChanged
		{
			add
			{
				this.dataRowsChanged += value;
			}
			remove
			{
				this.dataRowsChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnDataRowsChanged()
		{
			// Setting DataRows and DataColumns back to back raises two events and calls Invalidate
			// twice. The two invalidations normally merge into a single paint.
			if (this.dataRowsChanged != null)
				this.dataRowsChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler CompactPDFChanged
		{
			add
			{
				this.compactPDFChanged += value;
			}
			remove
			{
				this.compactPDFChanged -= value;
			}
		}

		/// <exclude/>
		protected virtual void OnCompactPDFChanged()
		{
			// CompactPDF and CompactionMode each raise only their own event, even though both
			// concern compaction.
			if (this.compactPDFChanged != null)
				this.compactPDFChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""),
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true)]
		public event EventHandler QuietZoneChanged
		{
			add
			{
				this.quietZoneChanged += value;
			}
			remove
			{
				this.quietZoneChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnQuietZoneChanged()
		{
			// Raised only from the QuietZone setter, after the new flag is stored, so a handler
			// reading QuietZone sees the new state.
			if (this.quietZoneChanged != null)
				this.quietZoneChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description("")]
		public event EventHandler Y2XRatioChanged
		{
			add
			{
				this.y2XRatioChanged += value;
			}
			remove
			{
				this.y2XRatioChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnY2XRatioChanged()
		{
			if (this.y2XRatioChanged != null)
				this.y2XRatioChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler OrientationChanged
		{
			add
			{
				this.orientationChanged += value;
			}
			remove
			{
				this.orientationChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnOrientationChanged()
		{
			// Raised only when the Orientation enum value actually changes. Assigning the current
			// orientation again raises nothing and causes no repaint.
			if (this.orientationChanged != null)
				this.orientationChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler TransparentChanged
		{
			add
			{
				this.transparentChanged += value;
			}
			remove
			{
				this.transparentChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnTransparentChanged()
		{
			if (this.transparentChanged != null)
				this.transparentChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]		
		public event EventHandler AlignHChanged
		{
			add
			{
				this.alignHChanged += value;
			}
			remove
			{
				this.alignHChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnAlignHChanged()
		{
			if (this.alignHChanged != null)
				this.alignHChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false),
		System.ComponentModel.Browsable(true)]
		public event EventHandler AlignVChanged
		{
			add
			{
				this.alignVChanged += value;
			}
			remove
			{
				this.alignVChanged -= value;
			}
		}

		/// <exclude/>
		protected virtual void OnAlignVChanged()
		{
			if (this.alignVChanged != null)
				this.alignVChanged(this, System.EventArgs.Empty);
		}
	
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]		 
		public event EventHandler MacroPDFChanged
		{
			add
			{
				this.macroPDFChanged += value;
			}
			remove
			{
				this.macroPDFChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFChanged()
		{
			// Toggling MacroPDF raises only this event. The nine per-field macro events fire only
			// when their own properties change, not when the mode flag flips.
			if (this.macroPDFChanged != null)
				this.macroPDFChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler MacroPDFSegmentCountChanged
		{
			add
			{
				this.macroPDFSegmentCountChanged += value;
			}
			remove
			{
				this.macroPDFSegmentCountChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFSegmentCountChanged()
		{
			if (this.macroPDFSegmentCountChanged != null)
				this.macroPDFSegmentCountChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler MacroPDFSegmentIdxChanged
		{
			add
			{
				this.macroPDFSegmentIdxChanged += value;
			}
			remove
			{
				this.macroPDFSegmentIdxChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFSegmentIdxChanged()
		{
			// SegmentIdx and SegmentCount notify separately, so a handler cannot tell from one
			// event whether the other value has changed as well.
			if (this.macroPDFSegmentIdxChanged != null)
				this.macroPDFSegmentIdxChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""),
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler MacroPDFFileIDChanged
		{
			add
			{
				this.macroPDFFileIDChanged += value;
			}
			remove
			{
				this.macroPDFFileIDChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFFileIDChanged()
		{
			if (this.macroPDFFileIDChanged != null)
				this.macroPDFFileIDChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Localizable(false)]
		public event EventHandler MacroPDFFileNameChanged
		{
			add
			{
				this.macroPDFFileNameChanged += value;
			}
			remove
			{
				this.macroPDFFileNameChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFFileNameChanged()
		{
			if (this.macroPDFFileNameChanged != null)
				this.macroPDFFileNameChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public event EventHandler MacroPDFTimeStampChanged
		{
			add
			{
				this.macroPDFTimeStampChanged += value;
			}
			remove
			{
				this.macroPDFTimeStampChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFTimeStampChanged()
		{
			// Raised when the time-stamp string changes by content, under the same string rules as
			// DataToEncode.
			if (this.macroPDFTimeStampChanged != null)
				this.macroPDFTimeStampChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description("")]
		public event EventHandler MacroPDFSenderChanged
		{
			add
			{
				this.macroPDFSenderChanged += value;
			}
			remove
			{
				this.macroPDFSenderChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFSenderChanged()
		{
			if (this.macroPDFSenderChanged != null)
				this.macroPDFSenderChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler MacroPDFAddresseeChanged
		{
			add
			{
				this.macroPDFAddresseeChanged += value;
			}
			remove
			{
				this.macroPDFAddresseeChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFAddresseeChanged()
		{
			if (this.macroPDFAddresseeChanged != null)
				this.macroPDFAddresseeChanged(this, System.EventArgs.Empty);
		}
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler MacroPDFFileSizeChanged
		{
			add
			{
				this.macroPDFFileSizeChanged += value;
			}
			remove
			{
				this.macroPDFFileSizeChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFFileSizeChanged()
		{
			if (this.macroPDFFileSizeChanged != null)
				this.macroPDFFileSizeChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Category("PDF417")]		
		public event EventHandler MacroPDFChecksumChanged
		{
			add
			{
				this.macroPDFChecksumChanged += value;
			}
			remove
			{
				this.macroPDFChecksumChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnMacroPDFChecksumChanged()
		{
			if (this.macroPDFChecksumChanged != null)
				this.macroPDFChecksumChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler JPEGQualityChanged
		{
			add
			{
				this.jpegQualityChanged += value;
			}
			remove
			{
				this.jpegQualityChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnJPEGQualityChanged()
		{
			// This event can fire with no visible change to the control, because its setter queues
			// no repaint.
			if (this.jpegQualityChanged != null)
				this.jpegQualityChanged(this, System.EventArgs.Empty);
		}
		[
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Category("PDF417")]
		public event EventHandler FreezeEncodeChanged
		{
			add
			{
				this.freezeEncodeChanged += value;
			}
			remove
			{
				this.freezeEncodeChanged -= value;
			}
		}


		/// <exclude/>
		protected virtual void OnFreezeEncodeChanged()
		{
			if (this.freezeEncodeChanged != null)
				this.freezeEncodeChanged(this, System.EventArgs.Empty);
		}
	
		/// <summary>
		/// Text to be encoded.
		/// </summary>
		[ 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417")]
		public string DataToEncode
		{
			// Every getter reads through to the writer; nothing is cached here.
			get
			{
				return this.writer.DataToEncode;
			}
			set
			{
				// String != compares contents, not references. If the writer holds "ABC",
				// assigning another "ABC" instance does nothing. Assigning null while the writer
				// holds an empty string counts as a change, raises the event and repaints.
				if (this.writer.DataToEncode != value)
				{
					// The event fires after the new text is stored, so a handler that reads
					// DataToEncode sees the new value. Every setter in this class
					// except BackColor and ForeColor follows the same store-then-raise order.
					this.writer.DataToEncode = value;
					this.OnDataToEncodeChanged();
					// Invalidate only marks the control for repainting. OnPaint runs later from
					// the message loop, after the event handlers above have returned, and several
					// changes in a row usually produce one paint.
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Type of compaction used.
		/// </summary>
		[
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		]
		public CompactionModes CompactionMode
		{
			get
			{
				return this.writer.CompactionMode;
			}
			set
			{
				// Enum comparison uses the underlying value. No check here that the value is a
				// defined CompactionModes member, so a cast integer passes straight to the writer.
				if (this.writer.CompactionMode != value)
				{
					this.writer.CompactionMode = value;
					this.OnCompactionModeChanged();
					Invalidate();
				}
			}
		}
	

		/// <summary>
		/// Error correction level. 
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public ErrorCorrectionLevels ErrorCorrectionLevel
		{
			get
			{
				return this.writer.ErrorCorrectionLevel;
			}
			set
			{
				if (this.writer.ErrorCorrectionLevel != value)
				{
					this.writer.ErrorCorrectionLevel = value;
					this.OnErrorCorrectionLevelChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Number of data columns.
		/// </summary>
		[ 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417")]
		public int DataColumns
		{
			get
			{
				return this.writer.DataColumns;
			}
			set
			{
				// Worked case: with DataColumns at 5, assigning 5 returns without storing, raising
				// or repainting. Assigning 6 stores 6, raises DataColumnsChanged and invalidates.
				// The control does no range check, so 0 or a negative number reaches the writer as
				// given.
				if (this.writer.DataColumns != value)
				{
					this.writer.DataColumns = value;
					this.OnDataColumnsChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Number of data rows.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description("")]
		public int DataRows
		{
			get
			{
				return this.writer.DataRows;
			}
			set
			{
				if (this.writer.DataRows != value)
				{
					this.writer.DataRows = value;
					this.OnDataRowsChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Compaction mode.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public bool CompactPDF
		{
			get
			{
				return this.writer.CompactPDF;
			}
			set
			{
				// For a bool, assigning the value already held is a no-op, so toggling only ever
				// produces one event per real flip.
				if (this.writer.CompactPDF != value)
				{
					this.writer.CompactPDF = value;
					this.OnCompactPDFChanged();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Quiet zone enabled/disabled.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public bool QuietZone
		{
			get
			{
				return this.writer.QuietZone;
			}
			set
			{
				if (this.writer.QuietZone != value)
				{
					this.writer.QuietZone = value;
					this.OnQuietZoneChanged();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Y/X ratio (Height=Width*Y2XRatio).
		/// </summary>
		[
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public double Y2XRatio
		{
			get
			{
				return this.writer.Y2XRatio;
			}
			set
			{
				// Double comparison has one edge: NaN never equals itself. Assigning double.NaN
				// while the writer already holds NaN therefore still counts as a change, raising
				// Y2XRatioChanged and repainting on every assignment.
				if (this.writer.Y2XRatio != value)
				{
					this.writer.Y2XRatio = value;
					this.OnY2XRatioChanged();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Orientation of the rendered symbol.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public Orientations Orientation
		{
			get
			{
				return this.writer.Orientation;
			}
			set
			{
				if (this.writer.Orientation != value)
				{
					this.writer.Orientation = value;
					this.OnOrientationChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Transparent or non-transparent background. 
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public bool Transparent
		{
			get
			{
				return this.writer.Transparent;
			}
			set
			{
				if (this.writer.Transparent != value)
				{
					// The control uses the Opaque style, so the framework paints no background
					// beneath it. What appears behind the symbol comes only from what writer.Paint
					// draws.
					this.writer.Transparent = value;
					this.OnTransparentChanged();
					Invalidate();
				}
			}
		}
	

		/// <summary>
		/// Extension of Control.BackColor.
		/// </summary>
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]		
		public override System.Drawing.Color BackColor
		{
			get
			{
				// Returns the writer's color rather than the Control's stored value. The base
				// value stays in step only through this setter.
				return this.writer.BackColor;
			}
			set
			{
				// Change detection uses Color equality, which compares the known-color and name
				// state as well as the ARGB value. Color.Red and Color.FromArgb(255, 255, 0, 0)
				// count as different, so swapping one for the other still stores and repaints.
				if (this.writer.BackColor != value)
				{
					this.writer.BackColor = value;
					// Assigning base.BackColor keeps Control's own state in step. Control raises
					// its standard BackColorChanged from that assignment when the base value
					// differs, and that is this property's only change notification, since no
					// PDF417 event exists for it.
					base.BackColor = value;
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Extension of Control.ForeColor.
		/// </summary>
		[
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true)]
		public override System.Drawing.Color ForeColor
		{
			get
			{
				return this.writer.ForeColor;
			}
			set
			{
				if (this.writer.ForeColor != value)
				{
					this.writer.ForeColor = value;
					// Same pairing as BackColor: the writer gets the color first, then
					// base.ForeColor, whose setter raises the standard ForeColorChanged when the
					// base value differs.
					base.ForeColor = value;
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Horizontal alignment of a barcode placed within a paint rectangle.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Description("")]
		public HorizontalAlignment AlignH
		{
			get
			{
				return this.writer.AlignH;
			}
			set
			{
				if (this.writer.AlignH != value)
				{
					// Takes effect at the next paint, against ClientRectangle. With ResizeRedraw
					// set in the constructor, every resize also redraws with the current
					// alignment.
					this.writer.AlignH = value;
					this.OnAlignHChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Vertical alignment of a barcode placed within a paint rectangle.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public VerticalAlignment AlignV
		{
			get
			{
				return this.writer.AlignV;
			}
			set
			{
				if (this.writer.AlignV != value)
				{
					this.writer.AlignV = value;
					this.OnAlignVChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Macro PDF417 mode.
		/// </summary>
		[ 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public bool MacroPDF
		{
			get
			{
				return this.writer.MacroPDF;
			}
			set
			{
				if (this.writer.MacroPDF != value)
				{
					// The mode flag and the macro fields are stored independently. Setting a macro
					// field while MacroPDF is false still stores it, raises its event and
					// repaints.
					this.writer.MacroPDF = value;
					this.OnMacroPDFChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Macro segment count.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public int MacroPDFSegmentCount
		{
			get
			{
				return this.writer.MacroPDFSegmentCount;
			}
			set
			{
				if (this.writer.MacroPDFSegmentCount != value)
				{
					// The control does not check the segment count against the segment index; each
					// is passed to the writer as given, one assignment at a time.
					this.writer.MacroPDFSegmentCount = value;
					this.OnMacroPDFSegmentCountChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Macro segment index.
		/// </summary>
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public int MacroPDFSegmentIdx
		{
			get
			{
				return this.writer.MacroPDFSegmentIdx;
			}
			set
			{
				if (this.writer.MacroPDFSegmentIdx != value)
				{
					this.writer.MacroPDFSegmentIdx = value;
					this.OnMacroPDFSegmentIdxChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Macro file ID.
		/// </summary>
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public string MacroPDFFileID
		{
			get
			{
				return this.writer.MacroPDFFileID;
			}
			set
			{
				if (this.writer.MacroPDFFileID != value)
				{
					// Follows the DataToEncode string rules: content comparison, and null differs
					// from an empty string.
					this.writer.MacroPDFFileID = value;
					this.OnMacroPDFFileIDChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// File name.
		/// </summary>
		[ 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Localizable(false)]
		public string MacroPDFFileName
		{
			get
			{
				return this.writer.MacroPDFFileName;
			}
			set
			{
				if (this.writer.MacroPDFFileName != value)
				{
					this.writer.MacroPDFFileName = value;
					this.OnMacroPDFFileNameChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// File modification timestamp.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true)]
		public string MacroPDFTimeStamp
		{
			get
			{
				return this.writer.MacroPDFTimeStamp;
			}
			set
			{
				if (this.writer.MacroPDFTimeStamp != value)
				{
					// The time stamp is a plain string here, passed to the writer without any
					// parsing or format check.
					this.writer.MacroPDFTimeStamp = value;
					this.OnMacroPDFTimeStampChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Sender.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false), 
		System.ComponentModel.Browsable(true)]
		public string MacroPDFSender
		{
			get
			{
				return this.writer.MacroPDFSender;
			}
			set
			{
				if (this.writer.MacroPDFSender != value)
				{
					this.writer.MacroPDFSender = value;
					this.OnMacroPDFSenderChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Addressee.
		/// </summary>
		[
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public string MacroPDFAddressee
		{
			get
			{
				return this.writer.MacroPDFAddressee;
			}
			set
			{
				if (this.writer.MacroPDFAddressee != value)
				{
					this.writer.MacroPDFAddressee = value;
					this.OnMacroPDFAddresseeChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// File size.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public int MacroPDFFileSize
		{
			get
			{
				return this.writer.MacroPDFFileSize;
			}
			set
			{
				if (this.writer.MacroPDFFileSize != value)
				{
					// An int passed through unchecked; zero and negative values reach the writer
					// unchanged.
					this.writer.MacroPDFFileSize = value;
					this.OnMacroPDFFileSizeChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Checksum marker.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"), 
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public int MacroPDFChecksum
		{
			get
			{
				return this.writer.MacroPDFChecksum;
			}
			set
			{
				if (this.writer.MacroPDFChecksum != value)
				{
					this.writer.MacroPDFChecksum = value;
					this.OnMacroPDFChecksumChanged();
					Invalidate();
				}
			}
		}


		/// <summary>
		/// Quality of JPEG when SaveToImageFile writes a .jpg or .jpeg file.
		/// </summary>
		[ 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Localizable(false)]
		public int JPEGQuality
		{
			get
			{
				return this.writer.JPEGQuality;
			}
			set
			{
				if (this.writer.JPEGQuality != value)
				{
					// No Invalidate here, since the summary ties this value to SaveToImageFile's
					// JPEG output rather than to the on-screen symbol. The event still fires, and
					// no range check happens in the control.
					this.writer.JPEGQuality = value;
					this.OnJPEGQualityChanged();
				}
			}
		}


		/// <summary>
		/// Freeze mode.
		/// 
		/// Switching it off redraws the control.
		/// </summary>
		[ 
		System.ComponentModel.Category("PDF417"),
		System.ComponentModel.Description(""), 
		System.ComponentModel.Browsable(true), 
		System.ComponentModel.Localizable(false)]
		public bool FreezeEncode
		{
			get
			{
				return this.writer.FreezeEncode;
			}
			set
			{
				if (this.writer.FreezeEncode != value)
				{
					// Raised after the flag is stored, like the other setters, so handlers
					// see the new freeze state.
					this.writer.FreezeEncode = value;
					this.OnFreezeEncodeChanged();
					// Only the change from true to false queues a repaint. Setting the flag to
					// true leaves the current image on screen, while the other setters keep
					// calling Invalidate whatever this flag holds.
					if (!value)
						Invalidate();
				}
			}
		}


		/// <summary>
		/// Writes barcode as an image into specified file. File format is defined by file extension.
		/// </summary>
		/// <param name="cx">Width.</param>
		/// <param name="cy">Height.</param>
		/// <param name="sFileName">Image file name.</param>
		/// <param name="lRes">Resolution in [dpi].</param>
		/// <param name="dm">Size units. </param>
		/// <returns><see cref="ErrorCodes"/>.</returns>
		public ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm) 
		{
			// Returns the writer's ErrorCodes unchanged. The control neither throws nor inspects
			// the result, so the caller must check it, and GetErrorMessage turns a code into text.
			return this.writer.SaveToImageFile(cx, cy, sFileName, lRes, dm);
		}

		/// <summary>
		/// Puts the barcode on the clipboard as a bitmap.
		/// </summary>
		/// <param name="cx">Width in [px].</param>
		/// <param name="cy">Height in [px].</param>
		/// <returns><see cref="ErrorCodes"/>.</returns>
		public ErrorCodes CopyToClipboard(int cx, int cy) 
		{
			// Sizes are forwarded as pixel counts, and the result code comes back as is.
			return this.writer.CopyToClipboard(cx, cy);
		}

		/// <summary>
		/// Draws PDF417 directly to device context.
		/// </summary>
		/// <param name="x">X location of upper left corner.</param>
		/// <param name="y">Y location of upper left corner.</param>
		/// <param name="cx">Width.</param>
		/// <param name="cy">Height.</param>
		/// <param name="dm">Size units.</param>
		/// <param name="hDC">Device context.</param>
		/// <returns><see cref="ErrorCodes"/>.</returns>
		public ErrorCodes DrawPDF417ToSize(double x, double y, double cx, double cy, Dimensions dm, System.IntPtr hDC) 
		{
			// The two DrawPDF417ToSize overloads differ only in their last parameter. An IntPtr
			// device-context handle selects this one and a Graphics selects the next, and each
			// forwards to the matching writer overload.
			return this.writer.DrawPDF417ToSize(x, y, cx, cy, dm, hDC);
		}

		/// <summary>
		/// Draws PDF417 directly to GDI graphics.
		/// </summary>
		/// <param name="x">X location of upper left corner.</param>
		/// <param name="y">Y location of upper left corner.</param>
		/// <param name="cx">Width.</param>
		/// <param name="cy">Height.</param>
		/// <param name="dm">Size units.</param>
		/// <param name="gr">Graphics context.</param>
		/// <returns><see cref="ErrorCodes"/>.</returns>
		public ErrorCodes DrawPDF417ToSize(double x, double y, double cx, double cy, Dimensions dm, System.Drawing.Graphics gr) 
		{
			// Nothing here touches the control's own surface or calls Invalidate, so drawing to
			// another Graphics leaves the on-screen control as it was.
			return this.writer.DrawPDF417ToSize(x, y, cx, cy, dm, gr);
		}

		/// <summary>
		/// Calculates size of symbol based on desired X-dimension and output resolution. 
		/// </summary>
		/// <param name="xDim">X-dimension.</param>
		/// <param name="xRes">X-resolution in [dpi].</param>
		/// <param name="yRes">Y-resolution in [dpi].</param>
		/// <param name="dmIn">Size units of xDim.</param>
		/// <param name="dmOut">Size units of width and height.</param>
		/// <param name="width">Width.</param>
		/// <param name="height">Height.</param>
		/// <returns><see cref="ErrorCodes"/>.</returns>
		public ErrorCodes GetPDF417Size(double xDim, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double  width, out double  height) 
		{
			// The out parameters pass straight through, so C# requires the writer call to assign
			// both before returning normally. The control adds no conversion between dmIn and
			// dmOut of its own.
			return this.writer.GetPDF417Size(xDim, xRes, yRes, dmIn, dmOut, out width, out height);
		}

		/// <summary>
		/// Component version info.
		/// </summary>
		/// <returns>String version.</returns>
		public string About() 
		{
			// Does not use the writer at all: it returns text read by the resource-string helper,
			// so the result does not depend on any property value.
			return Barcodes.PDF417.Internals.ResourceStrings.ReadLongText();
		}

		/// <summary>
		/// Returns textual description of error for specified error code.
		/// </summary>
		/// <param name="errCode">Error code which description is required.</param>
		/// <returns><see cref="ErrorCodes"/> Text description of error.</returns>
		public string GetErrorMessage(ErrorCodes errCode) 
		{
			 // Pairs with the ErrorCodes returned by SaveToImageFile, CopyToClipboard, both
			 // DrawPDF417ToSize overloads and GetPDF417Size. The lookup itself is done by the
			 // writer.
			 return this.writer.GetErrorMessage(errCode);
		}
	}
}
