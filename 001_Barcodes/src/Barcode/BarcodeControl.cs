/*
 * Hosts a barcode on a Windows Forms surface by passing every setting through to a BarcodeEngine,
 * reached as engine.GetRenderer() for almost every property. Each setter reads the engine's
 * current value and returns early when nothing changed. Otherwise it writes the new value, raises
 * the matching Changed event and calls Invalidate, so a later OnPaint hands the Graphics and
 * client rectangle to the renderer. Image files, the clipboard, foreign drawing surfaces and width
 * measurement are likewise forwarded to the engine. A small ArrayList subclass in the Engine
 * namespace sits alongside the control.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Barcodes.Engine;

namespace Barcodes.Barcode
{
    /// <summary>
    /// The designer toolbox shows this control with the bitmap resource named here.
    /// </summary>
    [ToolboxBitmap(typeof(BarcodeControl), "main.bmp")]
    public class BarcodeControl : Control, ISupportInitialize
    {
        /// <summary>
        /// Backing delegate for BarTextChanged. It stays null until the first handler is added and
        /// goes back to null when the last one is removed, which is the test each On method makes
        /// before raising.
        /// </summary>
        private System.EventHandler barTextChanged;
        private System.EventHandler barTypeChanged;
        private System.EventHandler orientationChanged;
        private System.EventHandler barAlignChanged;
        private System.EventHandler calcCheckChanged;
        private System.EventHandler code128CharSetChanged;
        private System.EventHandler textColorChanged;
        private System.EventHandler transparentChanged;
        private System.EventHandler textAlignChanged;
        private System.EventHandler showCheckChanged;
        private System.EventHandler showGuardChanged;
        private System.EventHandler showStStChanged;
        private System.EventHandler showTextChanged;
        private System.EventHandler textBottomTopChanged;
        private System.EventHandler txtFullIndentsChanged;
        private System.EventHandler showQuietZoneChanged;
        private System.EventHandler nonPrintingToTxtChanged;
        /// <summary>
        /// Backs the JPEGQualityChanged event, yet the method that raises it is spelled
        /// OnJpegQualityChanged, so a derived class must override that spelling to hook the event.
        /// </summary>
        private System.EventHandler jpegQualityChanged;
        private System.EventHandler barWidthReductionChanged;
        private System.EventHandler wide2NarrowRatioChanged;
        /// <summary>
        /// The control keeps no settings of its own. Every property reads and writes state on this
        /// engine, so the control and the engine always agree.
        /// </summary>
        private BarcodeEngine engine;

        /// <summary>
        /// The base Control constructor runs before this body. Until the assignment below, engine
        /// is null.
        /// </summary>
        public BarcodeControl()
        {
            // The engine is created before any property can be set, because every property
            // accessor reaches through it.
            this.engine = new BarcodeEngine();

            // Opaque stops Windows Forms from erasing the background first, so OnPaint must cover
            // the whole client rectangle or old pixels stay on screen. ResizeRedraw repaints the
            // whole control on every resize, because the barcode is scaled to the client size.
            this.SetStyle(ControlStyles.Opaque | ControlStyles.ResizeRedraw, true);
        }

        /// <summary>
        /// Called by designer-generated code before it assigns properties. It does nothing, so each
        /// property set during form load still raises its event and repaints.
        /// </summary>
        public void BeginInit()
        {
        }

        /// <summary>
        /// Pairs with BeginInit and likewise does nothing.
        /// </summary>
        public void EndInit()
        {
        }

        /// <summary>
        /// Paints the barcode into the full client rectangle, its text at the font's own size (1d).
        /// </summary>
        protected override void OnPaint(PaintEventArgs pe)
        {
            // This call must fill the whole client area, because the Opaque style means no
            // background was painted beforehand.
            this.engine.GetRenderer().Paint(pe.Graphics, this.ClientRectangle, 1d);

            // The base call comes after drawing, so Paint handlers attached by users draw on top
            // of the barcode.
            base.OnPaint(pe);
        }

        /// <summary>
        /// Each event below has the same form: a private delegate field, add and remove accessors
        /// marked Synchronized that lock on this instance, and a protected virtual On method that
        /// raises it with EventArgs.Empty.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), DescriptionAttribute(""), BrowsableAttribute(true)]
        public event System.EventHandler BarTextChanged
        {
            // Combine and Remove build a new delegate each time, so a handler added twice runs
            // twice and one remove takes away one copy.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                // Delegate.Combine returns value itself when the field is still null. When value
                // is null it returns the field unchanged, so adding a null handler leaves the list
                // as it was.
                this.barTextChanged = (System.EventHandler)System.Delegate.Combine(this.barTextChanged, value);
            }

            // Locks on this instance, the same lock as add, so concurrent add and remove calls on
            // one control do not lose each other's update.
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // Delegate.Remove returns the list unchanged when value is not in it. It returns
                // null when the last handler goes, which puts the field back in its empty state.
                this.barTextChanged = (System.EventHandler)System.Delegate.Remove(this.barTextChanged, value);
            }
        }

        /// <summary>
        /// Does nothing when no handler is attached. It is raised after the new value is stored.
        /// </summary>
        virtual protected void OnBarTextChanged()
        {
            // The field is read twice, once here and once in the call below, and the accessors'
            // lock is not taken for either read.
            if (this.barTextChanged != null)
            {
                // Handlers run in the order they were added, on the thread that set the property.
                // If one throws, the exception leaves the setter before Invalidate: the new value
                // stays stored, but no repaint is queued.
                this.barTextChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised only by the BarType setter, after the engine has been given the new type.
        /// </summary>
        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public event System.EventHandler BarTypeChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.barTypeChanged = (System.EventHandler)System.Delegate.Combine(this.barTypeChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.barTypeChanged = (System.EventHandler)System.Delegate.Remove(this.barTypeChanged, value);
            }
        }

        /// <summary>
        /// A derived class that overrides this and skips the base call stops BarTypeChanged from
        /// reaching any attached handler. The repaint still happens, because the setter calls
        /// Invalidate itself.
        /// </summary>
        virtual protected void OnBarTypeChanged()
        {
            if (this.barTypeChanged != null)
            {
                this.barTypeChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the Orientation setter when a different Orientations value is stored in the
        /// renderer.
        /// </summary>
        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public event System.EventHandler OrientationChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.orientationChanged = (System.EventHandler)System.Delegate.Combine(this.orientationChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.orientationChanged = (System.EventHandler)System.Delegate.Remove(this.orientationChanged, value);
            }
        }

        /// <summary>
        /// Like every On method here, it takes no arguments and always sends EventArgs.Empty, so
        /// handlers must read the property to learn the new orientation.
        /// </summary>
        virtual protected void OnOrientationChanged()
        {
            if (this.orientationChanged != null)
            {
                this.orientationChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the BarAlign setter.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false)]
        public event System.EventHandler BarAlignChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.barAlignChanged = (System.EventHandler)System.Delegate.Combine(this.barAlignChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.barAlignChanged = (System.EventHandler)System.Delegate.Remove(this.barAlignChanged, value);
            }
        }

        virtual protected void OnBarAlignChanged()
        {
            if (this.barAlignChanged != null)
            {
                this.barAlignChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the CalcCheck setter, once for each actual flip of the flag.
        /// </summary>
        [DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public event System.EventHandler CalcCheckChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.calcCheckChanged = (System.EventHandler)System.Delegate.Combine(this.calcCheckChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.calcCheckChanged = (System.EventHandler)System.Delegate.Remove(this.calcCheckChanged, value);
            }
        }

        virtual protected void OnCalcCheckChanged()
        {
            if (this.calcCheckChanged != null)
            {
                this.calcCheckChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the Code128CharSet setter.
        /// </summary>
        [BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode"), DescriptionAttribute("")]
        public event System.EventHandler Code128CharSetChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.code128CharSetChanged = (System.EventHandler)System.Delegate.Combine(this.code128CharSetChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.code128CharSetChanged = (System.EventHandler)System.Delegate.Remove(this.code128CharSetChanged, value);
            }
        }

        virtual protected void OnCode128CharSetChanged()
        {
            if (this.code128CharSetChanged != null)
            {
                this.code128CharSetChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the TextColor setter. ForeColor and BackColor have no event in this family and
        /// rely on the standard Control events instead.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute("")]
        public event System.EventHandler TextColorChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.textColorChanged = (System.EventHandler)System.Delegate.Combine(this.textColorChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.textColorChanged = (System.EventHandler)System.Delegate.Remove(this.textColorChanged, value);
            }
        }

        virtual protected void OnTextColorChanged()
        {
            if (this.textColorChanged != null)
            {
                this.textColorChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the Transparent setter.
        /// </summary>
        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public event System.EventHandler TransparentChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.transparentChanged = (System.EventHandler)System.Delegate.Combine(this.transparentChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.transparentChanged = (System.EventHandler)System.Delegate.Remove(this.transparentChanged, value);
            }
        }

        virtual protected void OnTransparentChanged()
        {
            if (this.transparentChanged != null)
            {
                this.transparentChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the TextAlign setter. This is distinct from the standard Control events,
        /// because TextAlign here is a property of this class.
        /// </summary>
        [LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode")]
        public event System.EventHandler TextAlignChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.textAlignChanged = (System.EventHandler)System.Delegate.Combine(this.textAlignChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.textAlignChanged = (System.EventHandler)System.Delegate.Remove(this.textAlignChanged, value);
            }
        }

        virtual protected void OnTextAlignChanged()
        {
            if (this.textAlignChanged != null)
            {
                this.textAlignChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the ShowCheck setter.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute("")]
        public event System.EventHandler ShowCheckChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showCheckChanged = (System.EventHandler)System.Delegate.Combine(this.showCheckChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showCheckChanged = (System.EventHandler)System.Delegate.Remove(this.showCheckChanged, value);
            }
        }

        virtual protected void OnShowCheckChanged()
        {
            if (this.showCheckChanged != null)
            {
                this.showCheckChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the ShowGuard setter.
        /// </summary>
        [DescriptionAttribute(""), LocalizableAttribute(false), BrowsableAttribute(true), CategoryAttribute("Barcode")]
        public event System.EventHandler ShowGuardChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showGuardChanged = (System.EventHandler)System.Delegate.Combine(this.showGuardChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showGuardChanged = (System.EventHandler)System.Delegate.Remove(this.showGuardChanged, value);
            }
        }

        virtual protected void OnShowGuardChanged()
        {
            if (this.showGuardChanged != null)
            {
                this.showGuardChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the ShowStSt setter.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute("")]
        public event System.EventHandler ShowStStChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showStStChanged = (System.EventHandler)System.Delegate.Combine(this.showStStChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showStStChanged = (System.EventHandler)System.Delegate.Remove(this.showStStChanged, value);
            }
        }

        virtual protected void OnShowStStChanged()
        {
            if (this.showStStChanged != null)
            {
                this.showStStChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the ShowText setter.
        /// </summary>
        [BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode"), DescriptionAttribute("")]
        public event System.EventHandler ShowTextChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showTextChanged = (System.EventHandler)System.Delegate.Combine(this.showTextChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showTextChanged = (System.EventHandler)System.Delegate.Remove(this.showTextChanged, value);
            }
        }

        virtual protected void OnShowTextChanged()
        {
            if (this.showTextChanged != null)
            {
                this.showTextChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the TextBottomTop setter.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), DescriptionAttribute(""), BrowsableAttribute(true)]
        public event System.EventHandler TextBottomTopChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.textBottomTopChanged = (System.EventHandler)System.Delegate.Combine(this.textBottomTopChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.textBottomTopChanged = (System.EventHandler)System.Delegate.Remove(this.textBottomTopChanged, value);
            }
        }

        virtual protected void OnTextBottomTopChanged()
        {
            if (this.textBottomTopChanged != null)
            {
                this.textBottomTopChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the TxtFullIndents setter.
        /// </summary>
        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public event System.EventHandler TxtFullIndentsChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.txtFullIndentsChanged = (System.EventHandler)System.Delegate.Combine(this.txtFullIndentsChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.txtFullIndentsChanged = (System.EventHandler)System.Delegate.Remove(this.txtFullIndentsChanged, value);
            }
        }

        virtual protected void OnTxtFullIndentsChanged()
        {
            if (this.txtFullIndentsChanged != null)
            {
                this.txtFullIndentsChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the ShowQuietZone setter.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute("")]
        public event System.EventHandler ShowQuietZoneChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showQuietZoneChanged = (System.EventHandler)System.Delegate.Combine(this.showQuietZoneChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showQuietZoneChanged = (System.EventHandler)System.Delegate.Remove(this.showQuietZoneChanged, value);
            }
        }

        virtual protected void OnShowQuietZoneChanged()
        {
            if (this.showQuietZoneChanged != null)
            {
                this.showQuietZoneChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the NonPrintingToTxt setter.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), LocalizableAttribute(false), BrowsableAttribute(true)]
        public event System.EventHandler NonPrintingToTxtChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.nonPrintingToTxtChanged = (System.EventHandler)System.Delegate.Combine(this.nonPrintingToTxtChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.nonPrintingToTxtChanged = (System.EventHandler)System.Delegate.Remove(this.nonPrintingToTxtChanged, value);
            }
        }

        virtual protected void OnNonPrintingToTxtChanged()
        {
            if (this.nonPrintingToTxtChanged != null)
            {
                this.nonPrintingToTxtChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the JPEGQuality setter. That setter does not repaint, so this event is the
        /// only sign of that change.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false)]
        public event System.EventHandler JPEGQualityChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.jpegQualityChanged = (System.EventHandler)System.Delegate.Combine(this.jpegQualityChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.jpegQualityChanged = (System.EventHandler)System.Delegate.Remove(this.jpegQualityChanged, value);
            }
        }

        virtual protected void OnJpegQualityChanged()
        {
            if (this.jpegQualityChanged != null)
            {
                this.jpegQualityChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the BarWidthReduction setter.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false)]
        public event System.EventHandler BarWidthReductionChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.barWidthReductionChanged = (System.EventHandler)System.Delegate.Combine(this.barWidthReductionChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.barWidthReductionChanged = (System.EventHandler)System.Delegate.Remove(this.barWidthReductionChanged, value);
            }
        }

        virtual protected void OnBarWidthReductionChanged()
        {
            if (this.barWidthReductionChanged != null)
            {
                this.barWidthReductionChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by the Wide2NarrowRatio setter.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false)]
        public event System.EventHandler Wide2NarrowRatioChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.wide2NarrowRatioChanged = (System.EventHandler)System.Delegate.Combine(this.wide2NarrowRatioChanged, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.wide2NarrowRatioChanged = (System.EventHandler)System.Delegate.Remove(this.wide2NarrowRatioChanged, value);
            }
        }

        virtual protected void OnWide2NarrowRatioChanged()
        {
            if (this.wide2NarrowRatioChanged != null)
            {
                this.wide2NarrowRatioChanged(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// The text to encode. Setting the same value again raises no event and causes no repaint.
        /// </summary>
        [BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute(""), CategoryAttribute("Barcode")]
        public string BarText
        {
            // GetRenderer() is called again on every read and write, so the control never caches
            // the renderer and always sees the engine's current one.
            get
            {
                return this.engine.GetRenderer().BarText;
            }
            set
            {
                // Plain string comparison, so a change from null to the empty string counts as a
                // change.
                if (this.engine.GetRenderer().BarText != value)
                {
                    // Raised after assignment, so a handler that reads BarText sees the new text.
                    this.engine.GetRenderer().BarText = value;
                    this.OnBarTextChanged();
                    // Invalidate only marks the control for repainting. Several property changes
                    // made in a row on the UI thread are usually drawn together in one later
                    // OnPaint.
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// The getter reads engine.GetRenderer().BarType, but the setter writes engine.BarType.
        /// </summary>
        [CategoryAttribute("Barcode"), LocalizableAttribute(false), DescriptionAttribute(""), BrowsableAttribute(true)]
        public BarcodeTypes BarType
        {
            // Read back from the renderer, while the setter writes engine.BarType.
            get
            {
                return this.engine.GetRenderer().BarType;
            }
            set
            {
                // The change test reads the renderer, so it decides against the same value the
                // getter returns.
                if (this.engine.GetRenderer().BarType != value)
                {
                    // The write goes to the engine rather than the renderer. The event and the
                    // repaint follow in the same order as in every other setter.
                    this.engine.BarType = value;
                    this.OnBarTypeChanged();
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute(""), CategoryAttribute("Barcode")]
        public Orientations Orientation
        {
            // Reports the renderer's orientation. The setter below writes that same member.
            get
            {
                return this.engine.GetRenderer().Orientation;
            }
            set
            {
                // Enum comparison is by underlying number. Any value cast to Orientations, even
                // one with no named member, passes this test and is stored unchecked.
                if (this.engine.GetRenderer().Orientation != value)
                {
                    this.engine.GetRenderer().Orientation = value;
                    this.OnOrientationChanged();
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode"), LocalizableAttribute(false)]
        public BarAlignment BarAlign
        {
            get
            {
                return this.engine.GetRenderer().BarAlign;
            }
            set
            {
                // Same compare-store-raise-repaint sequence as the other setters, with
                // BarAlignment compared by its underlying value.
                if (this.engine.GetRenderer().BarAlign != value)
                {
                    this.engine.GetRenderer().BarAlign = value;
                    this.OnBarAlignChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public bool CalcCheck
        {
            get
            {
                return this.engine.GetRenderer().CalcCheck;
            }
            set
            {
                // For a bool the guard means only a real flip, such as false to true, raises
                // CalcCheckChanged. Assigning true twice raises it once.
                if (this.engine.GetRenderer().CalcCheck != value)
                {
                    this.engine.GetRenderer().CalcCheck = value;
                    this.OnCalcCheckChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public Code128CharSets Code128CharSet
        {
            get
            {
                return this.engine.GetRenderer().Code128CharSet;
            }
            set
            {
                // Code128CharSets is compared by value. Out-of-range casts are passed to the
                // renderer as they are.
                if (this.engine.GetRenderer().Code128CharSet != value)
                {
                    this.engine.GetRenderer().Code128CharSet = value;
                    this.OnCode128CharSetChanged();
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Unlike most properties here, BackColor and ForeColor raise no event of their own.
        /// Writing base keeps the Control value, and with it ambient colour for child controls and
        /// the standard BackColorChanged event, in step with the engine.
        /// </summary>
        [BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode"), DescriptionAttribute("")]
        public override Color BackColor
        {
            get
            {
                // The getter is overridden too, so Control and the designer read the renderer's
                // colour, not the one held by the base class.
                return this.engine.GetRenderer().BackColor;
            }
            set
            {
                // Color equality compares the colour's state and name as well as its ARGB value.
                // Color.Red and Color.FromArgb(255, 0, 0) therefore count as different, and
                // switching between them stores the value again and repaints.
                if (this.engine.GetRenderer().BackColor != value)
                {
                    this.engine.GetRenderer().BackColor = value;
                    // The engine value is set before base, so any handler on the standard
                    // BackColorChanged event that reads BackColor already sees the new colour.
                    base.BackColor = value;
                    // Invalidate comes last, after both the renderer and the base class hold the
                    // new colour.
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public override Color ForeColor
        {
            get
            {
                // ForeColor is read from the renderer. It is kept apart from TextColor, which has
                // its own property and event.
                return this.engine.GetRenderer().ForeColor;
            }
            set
            {
                if (this.engine.GetRenderer().ForeColor != value)
                {
                    this.engine.GetRenderer().ForeColor = value;
                    // Updating base keeps Control.ForeColor, and the standard ForeColorChanged
                    // event that goes with it, in step with the renderer.
                    base.ForeColor = value;
                    this.Invalidate();
                }
            }
        }

        [LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode")]
        public Color TextColor
        {
            get
            {
                return this.engine.GetRenderer().TextColor;
            }
            set
            {
                // TextColor lives only in the renderer and is not passed to any base property, so
                // it has its own Changed event.
                if (this.engine.GetRenderer().TextColor != value)
                {
                    this.engine.GetRenderer().TextColor = value;
                    this.OnTextColorChanged();
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Fonts are compared by reference. Assigning an equal but separate Font object still
        /// counts as a change, updates base.Font and repaints.
        /// </summary>
        [CategoryAttribute("Barcode"), DescriptionAttribute(""), LocalizableAttribute(false), BrowsableAttribute(true)]
        public override Font Font
        {
            get
            {
                // Returns the renderer's Font object, not the one held by the base Control.
                return this.engine.GetRenderer().Font;
            }
            set
            {
                if (this.engine.GetRenderer().Font != value)
                {
                    this.engine.GetRenderer().Font = value;
                    // Writing base keeps Control.Font and the standard FontChanged event in step,
                    // as the colour properties do.
                    base.Font = value;
                    this.Invalidate();
                }
            }
        }

        [CategoryAttribute("Barcode"), DescriptionAttribute(""), LocalizableAttribute(false), BrowsableAttribute(true)]
        public bool Transparent
        {
            get
            {
                return this.engine.GetRenderer().Transparent;
            }
            set
            {
                // The flag is only handed to the renderer. The Opaque style set in the constructor
                // stays on whatever this value is, so the background is never erased for the
                // control.
                if (this.engine.GetRenderer().Transparent != value)
                {
                    this.engine.GetRenderer().Transparent = value;
                    this.OnTransparentChanged();
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public TextAlignment TextAlign
        {
            get
            {
                return this.engine.GetRenderer().TextAlign;
            }
            set
            {
                // TextAlignment is compared by value and stored unchecked, like the other enum
                // properties.
                if (this.engine.GetRenderer().TextAlign != value)
                {
                    this.engine.GetRenderer().TextAlign = value;
                    this.OnTextAlignChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public bool ShowCheck
        {
            get
            {
                return this.engine.GetRenderer().ShowCheck;
            }
            set
            {
                // Each bool property from here down has the same shape: a flip stores the flag,
                // raises its event and repaints, and a repeat of the current value does nothing.
                if (this.engine.GetRenderer().ShowCheck != value)
                {
                    this.engine.GetRenderer().ShowCheck = value;
                    this.OnShowCheckChanged();
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public bool ShowGuard
        {
            get
            {
                return this.engine.GetRenderer().ShowGuard;
            }
            set
            {
                if (this.engine.GetRenderer().ShowGuard != value)
                {
                    // ShowGuard is stored even for bar types the renderer may draw without guards.
                    // This setter does not look at BarType.
                    this.engine.GetRenderer().ShowGuard = value;
                    this.OnShowGuardChanged();
                    this.Invalidate();
                }
            }
        }

        [BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode"), LocalizableAttribute(false)]
        public bool ShowStSt
        {
            get
            {
                return this.engine.GetRenderer().ShowStSt;
            }
            set
            {
                if (this.engine.GetRenderer().ShowStSt != value)
                {
                    // Toggling ShowStSt repaints at once, because OnPaint asks the renderer to lay
                    // out the whole barcode again.
                    this.engine.GetRenderer().ShowStSt = value;
                    this.OnShowStStChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public bool ShowText
        {
            get
            {
                return this.engine.GetRenderer().ShowText;
            }
            set
            {
                if (this.engine.GetRenderer().ShowText != value)
                {
                    // With ShowText false, TextColor, TextAlign and TextBottomTop are still kept
                    // and still raise their events when changed.
                    this.engine.GetRenderer().ShowText = value;
                    this.OnShowTextChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), BrowsableAttribute(true), LocalizableAttribute(false), CategoryAttribute("Barcode")]
        public bool TextBottomTop
        {
            get
            {
                return this.engine.GetRenderer().TextBottomTop;
            }
            set
            {
                if (this.engine.GetRenderer().TextBottomTop != value)
                {
                    // Changes only where the renderer puts the text. The control's size is left as
                    // it is.
                    this.engine.GetRenderer().TextBottomTop = value;
                    this.OnTextBottomTopChanged();
                    this.Invalidate();
                }
            }
        }

        [LocalizableAttribute(false), BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode")]
        public bool TxtFullIndents
        {
            get
            {
                return this.engine.GetRenderer().TxtFullIndents;
            }
            set
            {
                if (this.engine.GetRenderer().TxtFullIndents != value)
                {
                    // Stored and repainted like the other display flags. No other property is
                    // changed with it.
                    this.engine.GetRenderer().TxtFullIndents = value;
                    this.OnTxtFullIndentsChanged();
                    this.Invalidate();
                }
            }
        }

        [DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public bool ShowQuietZone
        {
            get
            {
                return this.engine.GetRenderer().ShowQuietZone;
            }
            set
            {
                if (this.engine.GetRenderer().ShowQuietZone != value)
                {
                    // Changing the quiet zone repaints within the same client rectangle, so the
                    // bars take up a different share of it.
                    this.engine.GetRenderer().ShowQuietZone = value;
                    this.OnShowQuietZoneChanged();
                    this.Invalidate();
                }
            }
        }

        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public bool NonPrintingToTxt
        {
            get
            {
                return this.engine.GetRenderer().NonPrintingToTxt;
            }
            set
            {
                if (this.engine.GetRenderer().NonPrintingToTxt != value)
                {
                    // Only the flag is stored here. Any effect on the shown text comes from the
                    // renderer during the repaint.
                    this.engine.GetRenderer().NonPrintingToTxt = value;
                    this.OnNonPrintingToTxtChanged();
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Unlike the other setters, this one does not call Invalidate, so changing it never
        /// repaints the control.
        /// </summary>
        [BrowsableAttribute(true), DescriptionAttribute(""), CategoryAttribute("Barcode"), LocalizableAttribute(false)]
        public int JPEGQuality
        {
            get
            {
                // The value belongs to image output, not to on-screen drawing, which explains why
                // the setter does not repaint.
                return this.engine.GetRenderer().JPEGQuality;
            }
            set
            {
                // Plain int comparison. No range is enforced here, so 0, negative values and
                // values above 100 are all passed to the renderer.
                if (this.engine.GetRenderer().JPEGQuality != value)
                {
                    this.engine.GetRenderer().JPEGQuality = value;
                    this.OnJpegQualityChanged();
                }
            }
        }

        /// <summary>
        /// Read-only. It has no setter and raises no event; it reports the engine's current value.
        /// </summary>
        [LocalizableAttribute(false), DescriptionAttribute(""), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public bool IsBarTextOk
        {
            get
            {
                // There is no Changed event for this value. Code that needs it after the text
                // changes can read it in a BarTextChanged handler, which runs after the new text
                // is stored.
                return this.engine.GetRenderer().IsBarTextOk;
            }
        }

        /// <summary>
        /// Read-only: the width in pixels at one pixel a module, or 0 when the text cannot be encoded.
        /// </summary>
        [DescriptionAttribute(""), LocalizableAttribute(false), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public int MinBarcodeWidth
        {
            get
            {
                // Like IsBarTextOk, this has no event. Read it after changing BarText or BarType,
                // since either may change the width.
                return this.engine.GetRenderer().MinBarcodeWidth;
            }
        }

        /// <summary>
        /// Like every other int setter here, any value is passed on unchecked. Limits, if any, are
        /// left to the engine.
        /// </summary>
        [CategoryAttribute("Barcode"), BrowsableAttribute(true), LocalizableAttribute(false), DescriptionAttribute("")]
        public int BarWidthReduction
        {
            get
            {
                // Returned as stored. This control does not convert it into pixels or percent.
                return this.engine.GetRenderer().BarWidthReduction;
            }
            set
            {
                // An int compared exactly. Negative and zero reductions go to the renderer
                // unchecked and still repaint.
                if (this.engine.GetRenderer().BarWidthReduction != value)
                {
                    this.engine.GetRenderer().BarWidthReduction = value;
                    this.OnBarWidthReductionChanged();
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Compared with !=, so assigning NaN always counts as a change, because NaN never equals
        /// itself.
        /// </summary>
        [LocalizableAttribute(false), DescriptionAttribute(""), CategoryAttribute("Barcode"), BrowsableAttribute(true)]
        public double Wide2NarrowRatio
        {
            get
            {
                // Returned straight from the renderer, with no rounding on the way.
                return this.engine.GetRenderer().Wide2NarrowRatio;
            }
            set
            {
                // Exact double equality, so 3.0 followed by 3.0000000001 counts as a change,
                // raises Wide2NarrowRatioChanged and repaints.
                if (this.engine.GetRenderer().Wide2NarrowRatio != value)
                {
                    this.engine.GetRenderer().Wide2NarrowRatio = value;
                    this.OnWide2NarrowRatioChanged();
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Thin wrappers: each public method below passes its arguments straight to the engine and
        /// returns the engine's ErrorCodes result unchanged. No argument is checked here, and none
        /// of these methods repaints the control.
        /// </summary>
        public ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm)
        {
            // cx and cy are doubles read in the units named by dm. lRes is passed on unchanged,
            // and the engine alone decides how the file is written.
            return this.engine.SaveToImageFile(cx, cy, sFileName, lRes, dm);
        }

        public ErrorCodes CopyToClipboard(int cx, int cy)
        {
            // Unlike SaveToImageFile, the size here is two ints with no Dimensions argument. The
            // control's current on-screen size plays no part.
            return this.engine.CopyToClipboard(cx, cy);
        }

        /// <summary>
        /// There are two overloads, one taking a native device context handle and one taking a
        /// Graphics. Both share the same position, size and Dimensions arguments.
        /// </summary>
        public ErrorCodes DrawBarcodeToSize(double x, double y, double cx, double cy, Dimensions dm, IntPtr hDC)
        {
            // Draws onto a caller-owned device context. The handle is passed on as is, and the
            // control neither opens nor releases it.
            return this.engine.DrawBarcodeToSize(x, y, cx, cy, dm, hDC);
        }

        public ErrorCodes DrawBarcodeToSize(double x, double y, double cx, double cy, Dimensions dm, Graphics gr)
        {
            // The same drawing as the handle overload, aimed at a caller's Graphics. The control's
            // own OnPaint is not involved.
            return this.engine.DrawBarcodeToSize(x, y, cx, cy, dm, gr);
        }

        /// <summary>
        /// The measured width comes back through the out parameter. The ErrorCodes return value
        /// tells the caller whether that width can be used.
        /// </summary>
        public ErrorCodes GetBarcodeWidth(double lModule, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double width)
        {
            // C# requires the engine method to assign width before any normal return, so width
            // always has a value here, even when the ErrorCodes result reports failure.
            return this.engine.GetBarcodeWidth(lModule, xRes, yRes, dmIn, dmOut, out width);
        }

        /// <summary>
        /// Does not touch the engine or the barcode settings. It only returns a fixed string.
        /// </summary>
        public string About()
        {
            // The text comes from StringTable and is returned unchanged.
            return StringTable.GetStringAt884();
        }
    }
}

namespace Barcodes.Engine
{
    /// <summary>
    /// An ArrayList that does nothing more than set its starting capacity. Despite the name,
    /// nothing here stops it from growing past that capacity.
    /// </summary>
    internal class FixedCapacityList : ArrayList
    {
        /// <summary>
        /// The capacity goes straight to the ArrayList constructor, which accepts 0 but throws
        /// ArgumentOutOfRangeException for a negative value.
        /// </summary>
        internal FixedCapacityList(int capacity) : base(capacity)
        {
        }
    }
}
