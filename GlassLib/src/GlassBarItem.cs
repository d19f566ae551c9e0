using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Windows.Forms.Design;

namespace GlassLib
{
    /// <summary>
    /// Represents an item that can be hosted in a GlassBar.
    /// </summary>
    [ToolboxBitmap(typeof(GlassBarItem), "GlassLib.Images.GTItem.png")]
    [ToolboxItem(false)]
    [TypeConverter(typeof(System.ComponentModel.TypeConverter))]
    public class GlassBarItem : System.ComponentModel.Component
    {
        //
        // Since we only keep around item transitions, we need to memorize the
        // last draw state, m_stateLast, along with the current state, m_stateCurrent.
        //

        Rendering.DrawState     m_stateLast = Rendering.DrawState.Normal;

        //
        // This is a timer that we keep around for the item transitions that
        // can be set up, due to the fact that GBI's don't have a loop at all.
        //

        System.Windows.Forms.Timer m_tmrTransition;

        //
        // These following member variables are needed. 
        //

        internal int            Index = -1;
        Image                   m_imgIcon = null;
        Image                   m_imgOverlay = null;
        string                  m_strOldText = String.Empty;
        string                  m_strText = String.Empty;
        Rectangle               m_rClientRect = new Rectangle();
        Rendering.DrawState     m_stateCurrent = Rendering.DrawState.Normal;
        object                  m_objTag = null;
        GlassBar                m_gbOwner = null;
        bool                    m_fEligible = false;
        bool                    m_fVisible = true;
        bool                    m_fEnabled = true;
        bool                    m_fIsMain = false;
        bool                    m_fIsNormal = false;
        bool                    m_fIsLeft = false;
        float                   m_flOpacity = 0;
        bool                    m_fReverseAnim = false;

        //
        // Constructors.
        //

        /// <summary>
        /// Constructor.
        /// </summary>
        public GlassBarItem() : this(null, null, null, false, false, false) {  }

        /// <summary>
        /// Constructor.
        /// </summary>
        public GlassBarItem(string text) : this(text, null, null, false, false, false) { }

        /// <summary>
        /// Constructor.
        /// </summary>
        public GlassBarItem(string text, Image icon) : this(text, icon, null, false, false, false) { }

        /// <summary>
        /// Constructor.
        /// </summary>
        public GlassBarItem(string text, Image icon, Image overlay) : this(text, icon, overlay, false, false, false) { }

        internal GlassBarItem(string text, Image icon, bool isMainButton, bool isFlipped) : 
            this(text, icon, null, true, isMainButton, isFlipped) { }
        internal GlassBarItem(string text, Image icon, Image overlayOnHover, bool isSpecial, bool isMainButton, bool isFlipped)
        {
            //
            // Set up the flash transition timer.
            //

            m_tmrTransition = new Timer();
            // A Windows Forms timer ticks on the UI thread, so the handler can change fields and
            // invalidate the owner directly.
            m_tmrTransition.Interval = 40;
            m_tmrTransition.Tick += new EventHandler(OnTransitionTimerTicked);

            //
            // Set all flags.
            //

            if (isSpecial)
            {
                m_fIsNormal = false;
                if (isMainButton)
                {
                    m_fIsMain = true;
                }
                else
                {
                    m_fIsLeft = !isFlipped;
                    m_fIsMain = false;
                }
            }
            else
            {
                m_fIsNormal = true;
            }

            //
            // Handle the title.
            //

            Text = text;

            //
            // Set all the other stuff.
            //

            Icon = icon;
            Overlay = overlayOnHover;
        }

        /// <summary>
        /// Releases the transition timer with the item.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing) m_tmrTransition.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Accesses the client origin of the item. This value is determined upon determination of
        /// the best layout when an item is added to a GlassBar.
        /// </summary>
        [Browsable(false)]
        internal Point Location
        {
            get { return m_rClientRect.Location; }
            // m_rClientRect is a field, so assigning its Location changes the stored rectangle
            // rather than a copy.
            set { m_rClientRect.Location = value; }
        }

        /// <summary>
        /// Gets the size of the item.
        /// </summary>
        [Browsable(false)]
        internal Size Size
        {
            get { return m_rClientRect.Size; }
        }

        /// <summary>
        /// Gets or sets the icon of the item.
        /// </summary>
        [DefaultValue(null)]
        [Category("Appearance")]
        public Image Icon
        { 
            get { return m_imgIcon; }
            set
            {
                // The owner is told before and after the change, so the size update happens
                // between the two calls.
                if (m_gbOwner != null) m_gbOwner.PrepareTransition();

                m_imgIcon = value;

                //
                // Realign client rectangle.
                //
                
                if (m_imgIcon != null)
                {
                    if (Kind == GlassBarItemKind.Normal)
                    {
                    }
                    else if (Kind == GlassBarItemKind.PrimaryCommand)
                    {
                        // Sizes only grow here: a smaller or null icon never shrinks the
                        // rectangle, and only a primary command grows in height.
                        if (m_imgIcon.Height > m_rClientRect.Height) m_rClientRect.Height = m_imgIcon.Height;
                    }

                    if (m_imgIcon.Width > m_rClientRect.Width) m_rClientRect.Width = m_imgIcon.Width;
                }

                if (m_gbOwner != null) m_gbOwner.DoTransition();
            }
        }

        /// <summary>
        /// Gets or sets the overlay image of the item.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(null)]
        public Image Overlay
        {
            get { return m_imgOverlay; }
            set
            {
                if (m_imgOverlay != value)
                {
                    m_imgOverlay = value;
                    AlertChanged();
                }
            }
        }

        /// <summary>
        /// Gets or sets the title of the item shown next to the icon.
        /// </summary>
        [DefaultValue("")]
        [Category("Appearance")]
        public string Text
        {
            get { return m_strText; }
            set
            {
                if (m_strText != value)
                {
                    m_strText = value;
                    
                    //
                    // Realign size
                    //

                    if (IsSeparator) m_rClientRect.Width = 3;
                    else
                    {
                        // An owned item starts again from its background width, as Owner sets it.
                        if (m_gbOwner != null && m_gbOwner.Renderer != null)
                            m_rClientRect.Width = m_gbOwner.Renderer.MeasureItemBackground(Kind).Width;
                        Icon = Icon;
                    }
                }
            }
        }

        /// <summary>
        /// Gets the client rectangle of an item..
        /// </summary>
        [Browsable(false)]
        public Rectangle ClientRectangle
        {
            get { return m_rClientRect; }
        }

        /// <summary>
        /// Gets or sets the current state of the item.
        /// </summary>
        [Browsable(false)]
        internal Rendering.DrawState CurrentState
        {
            get { return m_stateCurrent; }
            set
            {
                if (m_stateCurrent != value)
                {
                    //
                    // Set the reverse animation flag
                    //

                    switch (m_stateCurrent)
                    {
                        case Rendering.DrawState.Normal:
                            m_fReverseAnim = (value == Rendering.DrawState.Pushed); break;
                        case Rendering.DrawState.Hot:
                            m_fReverseAnim = (value == Rendering.DrawState.Normal); break;
                        case Rendering.DrawState.Pushed:
                            m_fReverseAnim = true; break;
                    }

                    //
                    // Transition.
                    //

                    m_stateLast = m_stateCurrent;
                    m_stateCurrent = value;

                    if (Owner != null && Owner.UseAnimations)
                    {
                        // Without animations the timer stays off and Draw paints only the current
                        // state at full opacity. A new fade starts from its own end; one already
                        // running goes on from where it is.
                        if (!m_tmrTransition.Enabled) m_flOpacity = m_fReverseAnim ? 1 : 0;
                        m_tmrTransition.Enabled = true;
                    }

                    AlertChanged();
                }
            }
        }

        /// <summary>
        /// Gets the kind of item.
        /// </summary>
        [Browsable(false)]
        public GlassBarItemKind Kind
        {
            get
            {
                // The Normal flag wins over the main flag.
                if (m_fIsNormal) return GlassBarItemKind.Normal;
                else if (m_fIsMain) return GlassBarItemKind.PrimaryCommand;
                else return (m_fIsLeft) ? GlassBarItemKind.LeftSecondaryCommand : GlassBarItemKind.RightSecondaryCommand;
            }
        }

        /// <summary>
        /// Gets or sets whether or not the GlassBar item is a separator.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(false)]
        public bool IsSeparator
        {
            // The caption "-" is what marks a separator, so assigning Text = "-" directly makes
            // one too, without saving the old caption.
            get { return m_strText == "-"; }
            set
            {
                if (value)
                {
                    // The caption is saved only when the item is not already a separator, so
                    // setting true twice does not overwrite it with "-".
                    if (!IsSeparator) m_strOldText = Text;
                    Text = "-";
                    // The width changes to 3, so the whole bar is repainted, not just this item.
                    AlertChanged(false);
                }
                else if (IsSeparator)
                {
                    // This restores the caption saved when the item became a separator, which is
                    // an empty string if its caption was set to "-" directly.
                    Text = m_strOldText;
                }
            }
        }

        /// <summary>
        /// Gets whether or not the item is eligble to be shown.
        /// </summary>
        [Browsable(false)]
        internal bool Eligble
        {
            // Index starts at -1, so an item that was never given a slot is never eligible. The
            // setter only sets the flag that the getter also requires.
            get { return (m_fEligible && Visible && Enabled && Index > -1); }
            set { m_fEligible = value; }
        }

        /// <summary>
        /// Gets whether or not the item will be focused if the user tries setting
        /// focus to it.
        /// </summary>
        [Browsable(false)]
        public bool CanFocus
        {
            get { return !IsSeparator; }
        }

        /// <summary>
        /// Gets or sets whether or not the item is visible in it's owner's
        /// viewport.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(true)]
        public bool Visible 
        {
            get { return m_fVisible; }
            set
            {
                if (m_fVisible != value)
                {
                    if (m_gbOwner != null) m_gbOwner.PrepareTransition();
                    
                    m_fVisible = value;

                    if (m_gbOwner != null) m_gbOwner.DoTransition();
                }
            }
        }

        /// <summary>
        /// Gets or sets whether or not the item will respond to clicks.
        /// </summary>
        [DefaultValue(true)]
        [Category("Appearance")]
        public bool Enabled 
        {
            get { return m_fEnabled; }
            set
            {
                if (m_fEnabled != value)
                {
                    m_fEnabled = value;

                    // Re-enabling always returns to Normal, whatever the mouse is doing; the state
                    // change itself starts the fade.
                    if (m_fEnabled) CurrentState = Rendering.DrawState.Normal;
                    else CurrentState = Rendering.DrawState.Disabled;

                    AlertChanged();
                }
            }
        }

        /// <summary>
        /// Gets/Sets the object that is tagged to this item. This may be used as 
        /// storage for extra data your app may need.
        /// </summary>
        [Category("Data")]
        [TypeConverter(typeof(StringConverter))]
        [DefaultValue("")]
        public object Tag
        {
            get { return m_objTag; }
            set { m_objTag = value; }
        }

        /// <summary>
        /// Gets or sets the GlassBar that owns the item.
        /// </summary>
        [DefaultValue(null)]
        [Category("Toolbar")]
        public GlassBar Owner
        {
            get { return m_gbOwner; }
            set
            {
                if (m_gbOwner != value)
                {
                    m_gbOwner = value;

                    if (m_gbOwner != null && m_gbOwner.Renderer != null )
                    {
                        m_rClientRect.Size = m_gbOwner.Renderer.MeasureItemBackground(Kind);
                        // A separator keeps its 3-pixel width and a larger icon its size, as Text
                        // and Icon set them.
                        if (IsSeparator) m_rClientRect.Width = 3;
                        else if (m_imgIcon != null)
                        {
                            if (Kind == GlassBarItemKind.PrimaryCommand && m_imgIcon.Height > m_rClientRect.Height)
                                m_rClientRect.Height = m_imgIcon.Height;
                            if (m_imgIcon.Width > m_rClientRect.Width) m_rClientRect.Width = m_imgIcon.Width;
                        }
                    }
                }
            }
        }

        #region Drawing
        
        /// <summary>
        /// Draws the item.
        /// </summary>
        public void Draw(Graphics graphics)
        {
            if (Owner == null || Owner.Renderer == null) return;

            Rendering.GlassBarRenderer gbrRenderer = Owner.Renderer;

            if (IsSeparator)
            {
                //
                // This item is a separator item. Just draw a few lines.
                //

                gbrRenderer.DrawItemSeparator(graphics, m_rClientRect);
            }
            else
            {
                //
                // Otherwise, this item is normal.
                //

                //
                // Draw the background
                //

                float fOpacity = 1;

                if (m_tmrTransition.Enabled)
                {
                    float fOldOpacity = CalculateOldImageOpacity();
                    
                    // fOldOpacity is already clamped to 0..1, so the current look gets the remaining
                    // weight; e.g. one tick into a forward fade m_flOpacity is 0.25, the old look
                    // draws at 0.75 and the new one at 0.25.
                    fOpacity = Math.Abs(1 - fOldOpacity);

                    // The previous look is painted first so the current look blends over it.
                    gbrRenderer.DrawItemBackground(graphics, Kind, m_stateLast, fOldOpacity, ClientRectangle);
                }

                gbrRenderer.DrawItemBackground(graphics, Kind, m_stateCurrent, fOpacity, ClientRectangle);

                //
                // Draw the icon
                //

                Point pIconOffset;
                
                if (m_imgIcon != null)
                {
                    pIconOffset = CalculateCenter(ClientRectangle, m_imgIcon.Size);

                    if (m_stateCurrent == Rendering.DrawState.Pushed)
                    {
                        // Pushed icons shift one pixel down and, for secondary commands, one pixel
                        // sideways: right for left commands and left for right ones.
                        pIconOffset.Y += 1;
                        if (Kind == GlassBarItemKind.LeftSecondaryCommand) pIconOffset.X += 1;
                        if (Kind == GlassBarItemKind.RightSecondaryCommand) pIconOffset.X -= 1;
                    }

                    gbrRenderer.DrawImage(graphics, m_imgIcon, m_stateCurrent, new Rectangle(pIconOffset, m_imgIcon.Size));
                }

                //
                // Draw the overlay
                //

                if (m_imgOverlay != null && (m_stateCurrent == Rendering.DrawState.Hot || m_stateCurrent == Rendering.DrawState.Pushed))
                {
                    // The overlay shows only while hot or pushed, fades with the current look, and
                    // is not shifted when pushed.
                    pIconOffset = CalculateCenter(ClientRectangle, m_imgOverlay.Size);

                    gbrRenderer.DrawImage(graphics, m_imgOverlay, m_stateCurrent, fOpacity, new Rectangle(pIconOffset, m_imgOverlay.Size));
                }
            }
        }

        private float CalculateOldImageOpacity()
        {
            // This keeps both blend weights within 0..1 whatever value the field holds.
            if (m_flOpacity > 1.0f) m_flOpacity = 1.0f;
            if (m_flOpacity < 0.0f) m_flOpacity = 0.0f;

            // Forward fades weight the old look by 1 - opacity, reverse fades by the opacity
            // itself; either way the old look reaches 0 once the tick handler clamps to 1 or 0.
            return (m_fReverseAnim) ? m_flOpacity : 1.0f - m_flOpacity;
        }

        #endregion

        /// <summary>
        /// Calculates the center of a bounding box given a size.
        /// </summary>
        protected Point CalculateCenter(Rectangle bounds, Size size)
        {
            // This centers with integer division; e.g. bounds X=10 and Width=40 with an image 16
            // wide give 10 - (16 - 40) / 2 = 22. An odd difference truncates toward zero, and an
            // image larger than the bounds gets an offset that spills over both sides.
            return new Point(
                bounds.X - ((size.Width - bounds.Width) / 2),
                bounds.Y - ((size.Height - bounds.Height) / 2)
                );
        }

        /// <summary>
        /// Causes a painting and recalculation.
        /// </summary>
        protected void AlertChanged()
        {
            AlertChanged(true);
        }

        protected void AlertChanged(bool onlyThis)
        {
            // The else pairs with the inner if, so nothing is invalidated without an owner; with
            // one, true repaints only this item's rectangle and false repaints the whole bar.
            if (m_gbOwner != null) if (onlyThis) m_gbOwner.Invalidate(ClientRectangle);
            else m_gbOwner.Invalidate();
        }

        private void OnTransitionTimerTicked(object sender, EventArgs e)
        {
            bool fDone = false;
            
            //
            // Add on the opacity
            //

            m_flOpacity += m_fReverseAnim ? -0.20f : 0.25f;

            //
            // Check if the transition is done
            //

            if (m_flOpacity >= 1.00f && !m_fReverseAnim) fDone = true;
            else if (m_flOpacity < 0.01f && m_fReverseAnim) fDone = true;

            //
            // Clamp if done
            //

            if (fDone)
            {
                if (m_fReverseAnim) m_flOpacity = 0;
                else m_flOpacity = 1;
            }

            //
            // Redraw
            //

            AlertChanged(true);

            //
            // Finalize, if we need to
            //

            if (fDone) m_tmrTransition.Enabled = false;
        }

        /// <summary> 
        /// Returns a string representation for the control.
        /// </summary>
        public override string ToString()
        {
            // Text is null when the item was built with a null caption, hence the null check.
            if (IsSeparator) return "{Separator}";
            else if (Text != null && Text.Length > 0) return Text;
            else return "{No Title}";
        }
    }
}
