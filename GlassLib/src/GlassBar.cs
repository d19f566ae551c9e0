using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Diagnostics;
using GlassLib.Internal;
using GlassLib.Rendering;

namespace GlassLib
{
    /// <summary>
    /// Represents a Toolbar inspired from the one of Windows 7.
    /// </summary>
    [DefaultEvent("ItemClicked"),
    ToolboxBitmap(typeof(GlassBar), "GlassLib.Images.GT.png"), ToolboxItem(true)]
    public class GlassBar : UserControl
    {
        #region Designer Code
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null) components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tmrLoadingAnim = new System.Windows.Forms.Timer(this.components);
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // tmrLoadingAnim
            // 
            this.tmrLoadingAnim.Interval = 40;
            this.tmrLoadingAnim.Tick += new System.EventHandler(this.OnAnimationTimerTicked);
            // 
            // toolTip
            // 
            this.toolTip.ShowAlways = true;
            // 
            // GlassBar
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.DoubleBuffered = true;
            this.Name = "GlassBar";
            this.Size = new System.Drawing.Size(280, 56);
            this.Load += new System.EventHandler(this.GlassBar_Load);
            this.ResumeLayout(false);

        }
        #endregion

        #region Fields
        /// <summary>
        /// Holds a value indicating whether if the current control was loaded.
        /// </summary>
        private bool m_fLoaded = false;

        /// <summary>
        /// Holds the custom renderer of this <see cref="GlassBar"/>.
        /// </summary>
        private GlassBarRenderer m_gbrRenderer = new DefaultGlassBarRenderer();

        /// <summary>
        /// Timer holding the animation loop.
        /// </summary>
        private Timer tmrLoadingAnim;

        /// <summary>
        /// Holds the x-offset at which the sliding animation image comes to rest.
        /// </summary>
        private static int s_cxLoadingAnimMaxOffset = 15;

        /// <summary>
        /// ToolTip of <see cref="GlassBar"/>.
        /// </summary>
        private System.Windows.Forms.ToolTip toolTip;

        /// <summary>
        /// Holds the current value of Composition enabled.
        /// </summary>
        private bool m_fCompositionEnabled = false;

        /// <summary>
        /// Holds a value indicating whether if a focus rectangle should be drawn.
        /// </summary>
        private bool m_fDrawFocusRect = true;

        /// <summary>
        /// Holds a value indicating whether if the user is manually updating the items.
        /// </summary>
        private bool m_fUpdating = false;

        /// <summary>
        /// Holds the formats applied to the title of the GlassBar.
        /// </summary>
        private enum StringFormatValues
        {
            /// <summary>
            /// These are combinable DrawText bit flags. DT_TOP and DT_LEFT are zero, so they are
            /// the defaults when no other alignment bit is set.
            /// </summary>
            DT_TOP = (0x00000000),
	        DT_LEFT = (0x00000000),
	        DT_CENTER = (0x00000001),
	        DT_RIGHT = (0x00000002),
	        DT_VCENTER = (0x00000004),
	        DT_BOTTOM = (0x00000008),
	        DT_WORDBREAK = (0x00000010),
	        DT_SINGLELINE = (0x00000020),
	        DT_EXPANDTABS = (0x00000040),
	        DT_TABSTOP = (0x00000080),
	        DT_NOCLIP = (0x00000100),
	        DT_EXTERNALLEADING = (0x00000200),
	        DT_CALCRECT = (0x00000400),
	        DT_NOPREFIX = (0x00000800),
	        DT_INTERNAL = (0x00001000),
	        DT_EDITCONTROL = (0x00002000),
	        DT_PATH_ELLIPSIS = (0x00004000),
	        DT_END_ELLIPSIS = (0x00008000),
	        DT_MODIFYSTRING = (0x00010000),
	        DT_RTLREADING = (0x00020000),
	        DT_WORD_ELLIPSIS = (0x00040000),
	        DT_NOFULLWIDTHCHARBREAK = (0x00080000),
            DT_HIDEPREFIX = (0x00100000),
            DT_PREFIXONLY = (0x00200000),
        }

        /// <summary>
        /// The parent form of the <see cref="GlassBar"/>.
        /// </summary>
        private Form m_frmParent;

        /// <summary>
        /// Holds a value indiciating whether if the user is minimizing the ToolBar.
        /// </summary>
        private bool m_fMinimizeToolBar = true;

        /// <summary>
        /// Holds the minimum buttons allowed.
        /// </summary>
        private int m_cMinimumButtons = -1;

        /// <summary>
        /// Holds the last height (or width when vertical) used to update the glass margins.
        /// </summary>
        private int m_cxyWidthHeightLast = 0;

        /// <summary>
        /// Holds a value indicating whether to use animations in drawing.
        /// </summary>
        private bool m_fUseAnimations = true;

        /// <summary>
        /// Holds the items of the <see cref="GlassBar"/>.
        /// </summary>
        private GlassBarItemCollection m_gbicItems;

        /// <summary>
        /// Holds a value indicating whether to suspend the action of the <see cref="GlassBar"/>.
        /// </summary>
        private bool m_fSuspendActions = false;

        /// <summary>
        /// Holds the Main Command button of this <see cref="GlassBar"/>.
        /// </summary>
        private GlassBarItem m_gbiMainCmd = null;

        /// <summary>
        /// Holds the Left Command Button of this <see cref="GlassBar"/>.
        /// </summary>
        private GlassBarItem m_gbiSecBtnLeft = null;

        /// <summary>
        /// Holds the Right Command Button of this <see cref="GlassBar"/>.
        /// </summary>
        private GlassBarItem m_gbiSecBtnRight = null;

        /// <summary>
        /// Holds the <see cref="GlassBarItem"/> last selected by the user.
        /// </summary>
        private GlassBarItem m_gbiLastHovered = null;

        /// <summary>
        /// Holds the <see cref="GlassBarItem"/> last clicked by the user.
        /// </summary>
        private GlassBarItem m_gbiLastClicked = null;

        /// <summary>
        /// Holds the <see cref="GlassBarItem"/> last selected with the keyboard.
        /// </summary>
        private GlassBarItem m_gbiLastCues = null;

        /// <summary>
        /// Holds the current frame of the animation.
        /// </summary>
        private int m_cLoadingAnimFrame = 0;

        /// <summary>
        /// Holds the current x-offset of the animation.
        /// </summary>
        private int m_cxLoadingAnimOffset = 0;

        /// <summary>
        /// Holds the current Multiplier used for the animation.
        /// </summary>
        private int m_iMultiplier = 1;

        /// <summary>
        /// Holds the first image used for the transition.
        /// </summary>
        private Image m_imgTransitionA = null;

        /// <summary>
        /// Holds the second image used for the transition.
        /// </summary>
        private Image m_imgTransitionB = null;

        /// <summary>
        /// Holds the opacity of the second image used for the transition.
        /// </summary>
        private float m_flTransitionOpacity = 0f;

        /// <summary>
        /// Holds the icon of the Main Button
        /// </summary>
        private Image m_imgMainIcon = null;

        /// <summary>
        /// Holds the icon of the Left Button
        /// </summary>
        private Image m_imgLeftIcon = null;

        /// <summary>
        /// Holds the icon of the Right Button
        /// </summary>
        private Image m_imgRightIcon = null;

        /// <summary>
        /// Holds the margins of the <see cref="GlassBar"/> from the parent control.
        /// </summary>
        private System.Windows.Forms.Padding m_padMargins = new System.Windows.Forms.Padding(10, 0, 10, 0);

        /// <summary>
        /// Holds a value indicating whether if a key has been pressed.
        /// </summary>
        private bool m_fHasKeyDown = false;
        #endregion

        #region Constructor
        public GlassBar()
        {
            InitializeComponent();
            Dock = DockStyle.Bottom;
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                ControlStyles.AllPaintingInWmPaint, true);
            m_fUpdating = true;
            // Both special buttons are built while m_fUpdating is set, so PrepareTransition and
            // DoTransition do nothing during construction.
            ManipulateSpecialItem(true, true);
            ManipulateSpecialItem(true, false);
            m_fUpdating = false;
        }
        #endregion

        #region Implementation

        #region Borders
        /// <summary>
        /// Retrieves the sum of the width of the a given number of items, using their ClientRectangle
        /// and the SeparatorWidth.
        /// </summary>
        /// <param name="cItems">The number of items to get the width for.</param>
        /// <returns>The width of the screen.</returns>
        private int GetItemsWidth(int cItems)
        {
            return GetItemsWidth(0, cItems);
        }

        /// <summary>
        /// Retrieves the sum of the width of the a given number of items, using their ClientRectangle
        /// and the SeparatorWidth.
        /// </summary>
        /// <param name="idx">The first item to get the width-size for.</param>
        /// <param name="cItems">The number of items to get the width for.</param>
        /// <returns>The width of the items.</returns>
        private int GetItemsWidth(int idx, int cItems)
        {
            int cxWidth = 0;
            // The loop stops before cItems, so cItems acts as an exclusive end index rather than a
            // count. Hidden items add neither their width nor a separator.
            for (int i = idx; i < cItems; i++)
                if(Items[i].Visible) cxWidth += Renderer.SeparatorWidth + Items[i].ClientRectangle.Width;
            return cxWidth;
        }
        #endregion

        #region UI
        /// <summary>
        /// Updates styles to reflect appearances of DWM.
        /// </summary>
        private void UpdateUiForDwm()
        {
            if (m_frmParent != null)
            {
                // The composition state is read before the margins so BackColor matches the
                // current mode.
                m_fCompositionEnabled = Dwm.Glass[m_frmParent].Enabled;
                DwmMargins padMargins = Dwm.Glass[m_frmParent].Margins;
                switch (Dock)
                {
                    case DockStyle.Top:
                        padMargins.TopHeight = ClientSize.Height;
                        break;
                    case DockStyle.Bottom:
                        padMargins.BottomHeight = ClientSize.Height;
                        break;
                    case DockStyle.Left:
                        padMargins.LeftWidth = ClientSize.Width;
                        break;
                    case DockStyle.Right:
                        padMargins.RightWidth = ClientSize.Width;
                        break;
                    case DockStyle.Fill:
                        padMargins = DwmMargins.EntireWindow;
                        break;
                    case DockStyle.None:
                        // With no dock the glass is restored and the method returns, so BackColor
                        // is left unchanged.
                        Dwm.Glass[m_frmParent].Restore();
                        return;
                }
                Dwm.Glass[m_frmParent].Margins = padMargins;
                // Under composition, black client pixels inside the extended frame render as
                // glass, so the bar shows through to the frame.
                if (m_fCompositionEnabled)
                    BackColor = Color.Black;
                else
                    BackColor = SystemColors.Control;
            }
        }
        #endregion

        #region Getter & Picker
        /// <summary>
        /// Returns the Item at the current mouse position. This can be buttons too.
        /// </summary>
        /// <returns>The Item at the current mouse position.</returns>
        private GlassBarItem GetItem()
        {
            return GetItemAt(PointToClient(Control.MousePosition));
        }

        /// <summary>
        /// Returns the <see cref="GlassBarItem"/> at the give point.
        /// </summary>
        /// <param name="point">The point to check for.</param>
        /// <returns>The <see cref="GlassBarItem"/> at the given point or null.</returns>
        private GlassBarItem GetItemAt(Point point)
        {
            // A zero-sized rectangle is used with Rectangle.Contains(Rectangle). A point on an
            // item's right or bottom edge therefore still counts as inside it.
            Rectangle rtMouse = new Rectangle(point, Size.Empty);
            // Regular items are tested before the special buttons, and the first match wins.
            foreach (GlassBarItem gbiItem in Items)
                if (gbiItem.Eligble && gbiItem.CanFocus && gbiItem.ClientRectangle.Contains(rtMouse)) return gbiItem;
            // Still nothing found
            if (ShowMainCommandButton && m_gbiMainCmd.ClientRectangle.Contains(rtMouse)) return m_gbiMainCmd;
            else if (ShowSecondaryCommandButtons && m_gbiSecBtnLeft.ClientRectangle.Contains(rtMouse)) return m_gbiSecBtnLeft;
            else if (ShowSecondaryCommandButtons && m_gbiSecBtnRight.ClientRectangle.Contains(rtMouse)) return m_gbiSecBtnRight;
            return null;
        }

        /// <summary>
        /// Takes a screenshot of the current toolbar. Make sure to Dispose the image once you 
        /// are done with it.
        /// </summary>
        /// <returns>A screenshot of the toolbar.</returns>
        private Image TakeScreenshot()
        {
            Image imgCurrent = new Bitmap(ClientSize.Width, ClientSize.Height);
            Graphics g = Graphics.FromImage(imgCurrent);
            // OnPaint is called directly on a bitmap. The result depends on the current transition
            // fields, so callers clear or leave unset the images so the live layout is captured
            // rather than a blend.
            OnPaint(new PaintEventArgs(g, new Rectangle(Point.Empty, imgCurrent.Size)));
            g.Dispose();
            return imgCurrent;
        }
        #endregion

        #region Animation
        /// <summary>
        /// Cleans up the transtion images used if any.
        /// </summary>
        private void CleanUpTransitionImages()
        {
            if (m_imgTransitionA != null)
            {
                m_imgTransitionA.Dispose();
                m_imgTransitionA = null;
            }
            if (m_imgTransitionB != null)
            {
                m_imgTransitionB.Dispose();
                m_imgTransitionB = null;
            }
        }

        /// <summary>
        /// Returns a value indicating whether a transition is scheduled and could be done.
        /// </summary>
        private bool IsTransitionReady
        {
            get
            {
                return m_imgTransitionA != null && m_imgTransitionB != null;
            }
        }

        /// <summary>
        /// Takes a screenshot if the control is not updating.
        /// </summary>
        internal void PrepareTransition()
        {
            if (m_fLoaded && !m_fUpdating && m_fUseAnimations)
            {
                // Both images are released first so IsTransitionReady is false while screenshot A
                // is painted. Otherwise OnPaint would draw the previous blend into it.
                CleanUpTransitionImages();
                m_imgTransitionA = TakeScreenshot();
            }
        }

        /// <summary>
        /// Animates a transition.
        /// </summary>
        internal void DoTransition()
        {
            if (m_fLoaded && !m_fUpdating)
            {
                if (m_fUseAnimations)
                {
                    // m_imgTransitionB is assigned only after the screenshot returns. While it is
                    // painted, B is still null, so OnPaint draws the new layout rather than a
                    // blend.
                    m_imgTransitionB = TakeScreenshot();
                    m_flTransitionOpacity = 0.01f;
                    // The fade runs synchronously on the calling thread. Opacity goes 0.01, 0.06 …
                    // 0.96, which is 20 forced repaints before the images are released.
                    for (; m_flTransitionOpacity < 1.00f; m_flTransitionOpacity += 0.05f)
                        Refresh();
                    CleanUpTransitionImages();
                }
                // Invalidate runs even with animations off, so the new layout is drawn either way.
                Invalidate();
            }
        }
        #endregion

        #region Managing Special Items
        /// <summary>
        /// Adds or removes the special buttons.
        /// </summary>
        /// <param name="create">A value indicating whether the buttons are created or removed.</param>
        /// <param name="isMain">A value indicating whether if isMain is changed.</param>
        private void ManipulateSpecialItem(bool create, bool isMain)
        {
            PrepareTransition();
            if (create)
            {
                if (m_gbiMainCmd == null)
                {
                    // The stored icon is passed in, so an icon set while the button was hidden
                    // reappears when the button is recreated.
                    m_gbiMainCmd = new GlassBarItem(string.Empty, m_imgMainIcon,
                        Rendering.GlassBarRenderer.GetImage("Tlb_MainItemHoverLayer.png"), true, true, false);
                    m_gbiMainCmd.Owner = this;
                }
                // Creating the side buttons always creates the main button too, and removing the
                // main button also removes both side buttons. Side buttons therefore never exist
                // without the main button.
                if (!isMain)
                {
                    if (m_gbiSecBtnLeft == null)
                    {
                        m_gbiSecBtnLeft = new GlassBarItem(string.Empty, m_imgLeftIcon, false, false);
                        m_gbiSecBtnLeft.Owner = this;
                    }
                    if (m_gbiSecBtnRight == null)
                    {
                        m_gbiSecBtnRight = new GlassBarItem(string.Empty, m_imgRightIcon, false, true);
                        m_gbiSecBtnRight.Owner = this;
                    }
                }
            }
            else
            {
                // Removing only the side buttons leaves the main button in place.
                if (isMain) m_gbiMainCmd = null;
                m_gbiSecBtnLeft = null;
                m_gbiSecBtnRight = null;
            }

            DoTransition();
        }
        #endregion

        #region Events

        #region Base Events implementation
        /// <summary>
        /// Intercepts the ToolBar.
        /// </summary>
        /// <param name="m">The Windows Message to process.</param>
        [SecurityPermissionAttribute(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            if (m.Msg == NativeMethods.WM_NCHITTEST)
            {
                // Where no item lies under the cursor, the hit test reports transparent, so the
                // mouse goes to the window beneath. There the extended glass can be dragged. While
                // actions are suspended the whole control hit-tests normally.
                if (!m_fSuspendActions && GetItem() == null)
                {
                    m.Result = NativeMethods.HTTRANSPARENT;
                    return;
                }
            }
            base.WndProc(ref m);
        }

        /// <summary>
        /// Occurs when the parent for this <see cref="GlassBar"/> has changed.
        /// </summary>
        /// <param name="e">The arguments of this event.</param>
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            // Handlers are removed from the old form before the new one is resolved, so a
            // reparented bar is never subscribed twice.
            if (m_frmParent != null)
            {
                m_frmParent.Activated -= OnActivateChanged;
                m_frmParent.Deactivate -= OnActivateChanged;
                Dwm.Events[m_frmParent].MarginsChanged -= OnMarginsChanged;
                Dwm.Events[m_frmParent].CompositionChanged -= OnCompositionChanged;
                Dwm.Events[m_frmParent].NonClientRenderingChanged -= OnCompositionChanged;
            }
            m_frmParent = GlassLib.Controls.Helper.GetParentForm(this);
            if (m_frmParent != null)
            {
                m_frmParent.Activated += OnActivateChanged;
                m_frmParent.Deactivate += OnActivateChanged;
                Dwm.Events[m_frmParent].MarginsChanged += OnMarginsChanged;
                // OnLoad subscribes the first form; a bar moved after loading follows its new one.
                if (m_fLoaded)
                {
                    Dwm.Events[m_frmParent].AddHandlers();
                    Dwm.Events[m_frmParent].CompositionChanged += OnCompositionChanged;
                    Dwm.Events[m_frmParent].NonClientRenderingChanged += OnCompositionChanged;
                }
            }
        }

        /// <summary>
        /// Occurs when the margins have changed so we can keep this
        /// <see cref="GlassBar"/> "sticking" to the window.
        /// </summary>
        /// <param name="sender">The parent window manager.</param>
        /// <param name="e">Event arguments.</param>
        private void OnMarginsChanged(object sender, DwmEventArgs e)
        {
            DwmMargins margins = Dwm.Glass[m_frmParent].Margins;
            // Only the bottom margin is enforced, only for a bar docked at the bottom, and only
            // when something shrinks it below this control's height.
            if (Dock == DockStyle.Bottom && margins.BottomHeight < Height)
            {
                margins.BottomHeight = Height;
                Dwm.Glass[m_frmParent].Margins = margins;
            }
        }

        /// <summary>
        /// Ocurs when the form is activated.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The arguments of this event.</param>
        private void OnActivateChanged(object sender, EventArgs e)
        {
            // Without composition the background depends on whether the form holds focus, so
            // activation changes need a repaint.
            if(!m_fCompositionEnabled)
                Invalidate();
        }

        #region System Drawing
        /// <summary>
        /// Occurs when the <see cref="GlassBar"/> needs to be drawn.
        /// </summary>
        /// <param name="e">The arguments of this event.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            Graphics grfx = e.Graphics;
            Rectangle rtClip = e.ClipRectangle;
            // Nothing is drawn before Load, and m_frmParent is dereferenced below, so painting
            // needs a parent form.
            if (!m_fLoaded || Renderer == null) return;
            // Draw background
            Renderer.DrawBarBackground(grfx, m_fUseAnimations && IsTransitionReady, m_frmParent.ContainsFocus, m_fCompositionEnabled,
                Dock != DockStyle.None, ClientRectangle);
            // While updating, only the background is drawn. Items keep their previous locations
            // until EndUpdate.
            if (m_fUpdating) return;
            if (m_fUseAnimations && IsTransitionReady)
            {
                Renderer.DrawImageBlend(grfx, m_imgTransitionA, m_imgTransitionB, m_flTransitionOpacity);
            }
            else
            {
                Size szLeft = Renderer.MeasureBarPart(BarPart.Left),
                    szRight = Renderer.MeasureBarPart(BarPart.Right),
                    szCenter = Renderer.MeasureBarPart(BarPart.Center),
                    szThumb = Renderer.MeasureBarPart(BarPart.Thumb);
                // The frame width is both end caps plus one separator. A third cap width is added
                // when the main button is shown.
                int cxWidth = (szLeft.Width * 2) + Renderer.SeparatorWidth, cxCenterWidth = 0,
                    cxSpecials = 0;
                if (ShowMainCommandButton)
                {
                    cxCenterWidth = szCenter.Width;
                    cxWidth += szLeft.Width;
                    if (ShowSecondaryCommandButtons)
                        cxSpecials = m_gbiSecBtnLeft.Size.Width + Renderer.SeparatorWidth +
                            m_gbiSecBtnRight.Size.Width + Renderer.SeparatorWidth;
                }
                cxWidth += cxCenterWidth + cxSpecials;
                int cItems = Items.Count;
                if (MinimizeToolBar)
                {
                    // Items are dropped from the end until the frame, the remaining items and the
                    // horizontal margins fit the client width. For example, with a 120 px frame,
                    // 10 px margins, 5 items of 40 px plus separators and a 300 px client, items
                    // go until about four remain.
                    while (cItems > 0 && cxWidth + GetItemsWidth(cItems) + (Margin.Left + Margin.Right) > ClientSize.Width)
                        cItems--;
                    // If fewer than MinimumButtons items fit, none are shown. With the default -1
                    // every item must fit, so 5 items where only 4 fit collapse to 0 items.
                    if (cItems < (MinimumButtons == -1 ? Items.Count : MinimumButtons)) cItems = 0;
                }
                Size szClientW = new Size(cxWidth + GetItemsWidth(cItems), ClientSize.Height);
                // The bar is centered. If it is wider than the client, the left coordinate becomes
                // negative.
                int cxLeft = (ClientSize.Width - szClientW.Width) / 2;
                int cyTop = ((szClientW.Height - szLeft.Height) / 2) + 2;
                int cyCenter = ((szClientW.Height - szCenter.Height) / 2) + 2;
                int cyChildren = cyTop + 4;
                int cxCW = 0;
                if(ShowMainCommandButton) cxCW = szCenter.Width;
                // Half the bar width excluding the center piece. For example, a 300 px bar with a
                // 60 px center gives 120 px on each side.
                int cxHalfSelection = (szClientW.Width - cxCW) / 2;
                if (ShowMainCommandButton)
                {
                    // Draw the center
                    Renderer.DrawBarPart(grfx, new Rectangle(cxLeft + cxHalfSelection, cyCenter, szCenter.Width, szCenter.Height),
                        BarPart.Center);
                }
                // Left
                Renderer.DrawBarPart(grfx, new Rectangle(cxLeft, cyTop, szLeft.Width, szLeft.Height), BarPart.Left);
                // Right
                Renderer.DrawBarPart(grfx, new Rectangle(cxLeft + szClientW.Width - szRight.Width - 1, cyTop, szRight.Width, szRight.Height), BarPart.Right);
                // Left Thumb
                Rectangle rtThumb = new Rectangle(cxLeft + szLeft.Width, cyTop, cxHalfSelection - szLeft.Width, szThumb.Height);
                Renderer.DrawBarPart(grfx, rtThumb, BarPart.Thumb);
                // Right Thumb
                rtThumb = new Rectangle(cxLeft + cxHalfSelection + cxCW,
                    cyTop, cxHalfSelection - szLeft.Width, szThumb.Height);
                Renderer.DrawBarPart(grfx, rtThumb, BarPart.Thumb);
                // Buttons & Main!
                Point ptSelection;
                if (ShowMainCommandButton)
                {
                    ptSelection = new Point((szCenter.Width - m_gbiMainCmd.ClientRectangle.Width) / 2,
                        (szCenter.Height - m_gbiMainCmd.ClientRectangle.Height) / 2);
                    m_gbiMainCmd.Location = new Point(cxLeft + cxHalfSelection + ptSelection.X,
                        cyCenter + ptSelection.Y);
                    // Locations are updated on every paint, but only parts touching the clip are
                    // drawn.
                    if (m_gbiMainCmd.ClientRectangle.IntersectsWith(rtClip)) m_gbiMainCmd.Draw(grfx);
                    if (ShowSecondaryCommandButtons)
                    {
                        m_gbiSecBtnLeft.Location = new Point(cxLeft + cxHalfSelection - Renderer.LeftSecondaryStates.Width + 1,
                            cyChildren);
                        if (m_gbiSecBtnLeft.ClientRectangle.IntersectsWith(rtClip)) m_gbiSecBtnLeft.Draw(grfx);
                        m_gbiSecBtnRight.Location = new Point(cxLeft + cxHalfSelection + cxCW - 1,
                            cyChildren);
                        if (m_gbiSecBtnRight.ClientRectangle.IntersectsWith(rtClip)) m_gbiSecBtnRight.Draw(grfx);
                    }
                }
                int indxFirst = 0;
                // With neither center nor side buttons, every shown item goes to the left group.
                if (cxCW == 0 && cxSpecials == 0) indxFirst = cItems;
                else
                {
                    int cx = cxHalfSelection - (cxSpecials / 2) - szLeft.Width;
                    // GetItemsWidth(n) sums items 0..n-1, so this advances until the items before
                    // indxFirst fill the space left of the center. It then steps back one so the
                    // last item that crossed the boundary goes to the right side.
                    while (indxFirst < cItems && GetItemsWidth(indxFirst) < cx)
                        ++indxFirst;
                    --indxFirst;
                }
                // Hack
                if (!(indxFirst > 0)) indxFirst = 1;
                int cIndex = 0, cxChildren = 0, cI = 0;
                if (ShowMainCommandButton)
                {
                    // The left side button, main button and right side button take the indices
                    // after the shown items left of the center (all shown items when none goes
                    // right), so they sit between the left and right items in keyboard order.
                    int cLeft = Math.Min(indxFirst, cItems);
                    m_gbiMainCmd.Index = cLeft + 1;
                    m_gbiMainCmd.Eligble = true;
                    if (ShowSecondaryCommandButtons)
                    {
                        m_gbiSecBtnLeft.Index = cLeft;
                        m_gbiSecBtnRight.Index = cLeft + 2;
                        m_gbiSecBtnLeft.Eligble = true;
                        m_gbiSecBtnRight.Eligble = true;
                    }
                }
                for (; cI < Items.Count; cI++)
                {
                    // Items that did not fit are marked not eligible, so hit testing and keyboard
                    // navigation skip them until a later paint makes them fit again.
                    if (cI >= cItems) Items[cI].Eligble = false;
                    else
                    {
                        Items[cI].Eligble = true;
                        if (cI < indxFirst)
                        {
                            Items[cI].Location = new Point(cxLeft + szLeft.Width + cxChildren, cyChildren);
                            Items[cI].Index = cIndex;
                        }
                        else
                        {
                            if (indxFirst == cI) cxChildren = 0;
                            Items[cI].Location = new Point(cxLeft + (cxHalfSelection + cxCW +
                                (cxSpecials / 2) + (2 * Renderer.SeparatorWidth)) + cxChildren, cyChildren);
                            // Items right of the center are shifted by the number of center
                            // buttons, 1 for the main button or 3 with the side buttons. This
                            // keeps Index unique and in visual order.
                            Items[cI].Index = cIndex + (ShowMainCommandButton ? 1 : 0) +
                                (ShowSecondaryCommandButtons ? 2 : 0);
                        }
                        if (Items[cI].Visible)
                        {
                            cxChildren += Renderer.SeparatorWidth + Items[cI].ClientRectangle.Width;
                            if (Items[cI].ClientRectangle.IntersectsWith(rtClip)) Items[cI].Draw(grfx);
                        }
                        if (Items[cI].Eligble) cIndex++;
                    }
                }
                // The focus rectangle appears only while the control is focused, focus cues are on
                // and the cued item still fits.
                if (ContainsFocus && m_fDrawFocusRect && ShowFocusCues && m_gbiLastCues != null &&
                    m_gbiLastCues.Eligble)
                {
                    Renderer.DrawFocusRectangle(grfx, m_gbiLastCues);
                }
                // Finally, paint the Loading Animation
                Rectangle rtLoadingLocation = new Rectangle(m_cxLoadingAnimOffset, (szClientW.Height - Renderer.AnimationStrip.Width) / 2,
                    Renderer.AnimationStrip.Width, Renderer.AnimationStrip.Width);
                if (tmrLoadingAnim.Enabled && rtLoadingLocation.IntersectsWith(rtClip))
                {
                    grfx.DrawImage(Renderer.AnimationStrip, rtLoadingLocation,
                            new Rectangle(0, m_cLoadingAnimFrame* Renderer.AnimationStrip.Width, Renderer.AnimationStrip.Width,
                                Renderer.AnimationStrip.Width), GraphicsUnit.Pixel);
                }
            }
        }
        #endregion

        /// <summary>
        /// Occurs when the size of the <see cref="GlassBar"/> changes.
        /// </summary>
        /// <param name="e">The arguments of this event.</param>
        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            if (!DesignMode)
            {
                bool fChanged = false;
                // Only the dimension across the dock changes the glass margin. The last value is
                // cached so width changes on a horizontal bar do not touch DWM.
                if (!Vertical && Height != m_cxyWidthHeightLast)
                {
                    fChanged = true;
                    m_cxyWidthHeightLast = Height;
                }
                else if (Vertical && Width != m_cxyWidthHeightLast)
                {
                    fChanged = true;
                    m_cxyWidthHeightLast = Width;
                }
                if (fChanged) UpdateUiForDwm();
            }
        }

        /// <summary>
        /// Occurs sometime after <see cref="Dock"/> has changed.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        protected override void OnDockChanged(EventArgs e)
        {
            base.OnDockChanged(e);
            if (!DesignMode) UpdateUiForDwm();
        }

        /// <summary>
        /// Occurs when the <see cref="GlassBar"/> is loaded.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            m_fLoaded = true;
            Debug.Assert(m_frmParent != null, "GlassBar must have a parent!");
            Dwm.Glass[m_frmParent].DragExtendedArea = true;
            Dwm.Events[m_frmParent].AddHandlers();
            Dwm.Events[m_frmParent].CompositionChanged += OnCompositionChanged;
            Dwm.Events[m_frmParent].NonClientRenderingChanged += OnCompositionChanged;
            if(!DesignMode) UpdateUiForDwm();
        }

        /// <summary>
        /// Occurs when the mouse moves.
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Hover tracking pauses while the mouse is captured, so a pushed item keeps its state
            // during a drag.
            if (!m_fSuspendActions && !Capture)
            {
                GlassBarItem gbiCurrent = GetItem();
                if (gbiCurrent != m_gbiLastHovered)
                {
                    if (m_gbiLastHovered != null)
                    {
                        toolTip.SetToolTip(this, string.Empty);
                        m_gbiLastHovered.CurrentState = DrawState.Normal;
                    }
                    if (gbiCurrent != null)
                    {
                        if (gbiCurrent.CanFocus)
                        {
                            toolTip.SetToolTip(this, gbiCurrent.Text);
                        }
                        gbiCurrent.CurrentState = DrawState.Hot;
                    }
                }
                m_gbiLastHovered = gbiCurrent;
                // Moving off every item clears the hot state that keyboard navigation set.
                if (gbiCurrent == null && m_gbiLastCues != null) m_gbiLastCues.CurrentState = DrawState.Normal;
            }
        }

        /// <summary>
        /// Occurs when the mouse is clicked.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!m_fSuspendActions)
            {
                if (e.Button == MouseButtons.Left)
                {
                    GlassBarItem gbiCurrent = GetItem();
                    // Pressing the same focusable item again still redraws it as pushed.
                    if (gbiCurrent != m_gbiLastClicked || (gbiCurrent != null && gbiCurrent.CanFocus))
                    {
                        if (m_gbiLastClicked != null)
                        {
                            m_gbiLastClicked.CurrentState = DrawState.Normal;
                        }
                        if (m_gbiLastCues != null && m_gbiLastCues != gbiCurrent)
                        {
                            Invalidate(m_gbiLastCues.ClientRectangle);
                        }
                        if (gbiCurrent != null)
                        {
                            gbiCurrent.CurrentState = DrawState.Pushed;
                        }
                    }
                    m_gbiLastCues = gbiCurrent;
                    m_gbiLastClicked = gbiCurrent;
                }
            }
        }
        
        /// <summary>
        /// Occurs when the mouse is removed from the <see cref="GlassBar"/>.
        /// </summary>
        /// <param name="e">The event arguments.</param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button == MouseButtons.Left)
            {
                if (m_gbiLastClicked != null && m_gbiLastClicked.CanFocus)
                {
                    // ItemClicked is raised only when the button is released over the same item it
                    // was pressed on.
                    if (GetItem() == m_gbiLastClicked)
                    {
                        if (ItemClicked != null)
                        {
                            ItemClicked(m_gbiLastClicked);
                        }
                        m_fSuspendActions = false;
                    }
                    if (m_gbiLastClicked != null && m_gbiLastClicked.Enabled)
                    {
                        if (GetItem() == m_gbiLastClicked) m_gbiLastClicked.CurrentState = DrawState.Hot;
                        else m_gbiLastClicked.CurrentState = DrawState.Normal;
                    }
                    else
                    {
                        // A disabled item loses the keyboard cue after a click.
                        m_gbiLastCues = null;
                    }
                    m_gbiLastClicked = null;
                }
            }
        }

        /// <summary>
        /// When the mouse leaves the the toolbar.
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (!m_fSuspendActions)
            {
                if (m_gbiLastHovered != null)
                {
                    m_gbiLastHovered.CurrentState = DrawState.Normal;
                    m_gbiLastHovered = null;
                    toolTip.SetToolTip(this, string.Empty);
                }
                if (m_gbiLastCues != null)
                {
                    m_gbiLastCues.CurrentState = DrawState.Normal;
                }
            }
        }
        #endregion

        #region DWM Events (ForwardRef)
        /// <summary>
        /// Occurs when DWM state has changed.
        /// </summary>
        /// <param name="sender">The form manager of DWM composition.</param>
        /// <param name="e">Additional event data.</param>
        private void OnCompositionChanged(object sender, DwmEventArgs e)
        {
            if (!DesignMode) UpdateUiForDwm();
        }
        #endregion

        #region EventHandling
        /// <summary>
        /// Occurs when the state of an item has changed.
        /// </summary>
        /// <param name="item">The item that has been changed.</param>
        private void OnSpecialItemChanged(GlassBarItem item)
        {
            if (item != null) Invalidate(item.ClientRectangle);
            else Invalidate();
        }
        #endregion

        #region Animations
        /// <summary>
        /// Occurs when the animation timer ticks.
        /// </summary>
        /// <param name="sender">The Animation Timer.</param>
        /// <param name="e">The event arguments.</param>
        private void OnAnimationTimerTicked(object sender, EventArgs e)
        {
            m_cLoadingAnimFrame++;
            // The frame index wraps to 0 after the renderer's last frame.
            if (m_cLoadingAnimFrame >= Renderer.AnimationFrameCount) m_cLoadingAnimFrame = 0;
            if (m_fUseAnimations)
            {
                m_cxLoadingAnimOffset += m_iMultiplier * 5;
                if (m_cxLoadingAnimOffset > s_cxLoadingAnimMaxOffset) m_cxLoadingAnimOffset = s_cxLoadingAnimMaxOffset;
                else if (m_cxLoadingAnimOffset < -Renderer.AnimationStrip.Width)
                    tmrLoadingAnim.Enabled = false;
            }
            else
            {
                // Without animations the image jumps straight to its resting offset, and disabling
                // stops the timer on the next tick.
                if (m_iMultiplier == 1) m_cxLoadingAnimOffset = s_cxLoadingAnimMaxOffset;
                else
                    tmrLoadingAnim.Enabled = false;
            }
            int cWidth = m_cxLoadingAnimOffset;
            if (m_iMultiplier < 0)
                cWidth = Renderer.AnimationStrip.Height + m_cxLoadingAnimOffset;
            Invalidate(new Rectangle(0, (Height - Renderer.AnimationStrip.Width) / 2,
                cWidth + Renderer.AnimationStrip.Width, Renderer.AnimationStrip.Width));
        }
        #endregion
        #endregion
        #endregion

        #region Public Properties
        /// <summary>
        /// Gets or sets the Dock style of the <see cref="GlassBar"/>.
        /// </summary>
        [Category("Toolbar"), DefaultValue(DockStyle.Bottom)]
        public override DockStyle Dock
        {
            get { return base.Dock; }
            set { base.Dock = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether if the <see cref="GlassBar"/> should use animations or not.
        /// </summary>
        [Category("Toolbar"), DefaultValue(true)]
        public bool UseAnimations
        {
            get { return m_fUseAnimations; }
            set
            {
                m_fUseAnimations = value;
            }
        }

        /// <summary>
        /// Gets the entries of the <see cref="GlassBar"/> by Name.
        /// </summary>
        [Category("Toolbar"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GlassBarItemCollection Items
        {
            get
            {
                if (m_gbicItems == null) m_gbicItems = new GlassBarItemCollection(this);
                return m_gbicItems;
            }
        }

        /// <summary>
        /// Gets or sets the margins of the <see cref="GlassBar"/> inside the parent form.
        /// </summary>
        [Category("Toolbar"), DefaultValue(typeof(System.Windows.Forms.Padding), "10, 0, 10, 0")]
        public System.Windows.Forms.Padding Margin
        {
            get { return m_padMargins; }
            set
            {
                if (m_padMargins != value)
                {
                    m_padMargins = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating if the Main Command button is displayed between entries.
        /// </summary>
        [Category("Toolbar"),
        DefaultValue(true)]
        public bool ShowMainCommandButton
        {
            get { return m_gbiMainCmd != null; }
            set
            {
                // This parses as (m_gbiMainCmd != null) != value, so the buttons are created or
                // removed only when the requested state differs.
                if (m_gbiMainCmd != null != value)
                    ManipulateSpecialItem(value, true);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating if the in-between entries buttons should be added.
        /// </summary>
        [Category("Toolbar"),
        DefaultValue(true)]
        public bool ShowSecondaryCommandButtons
        {
            get { return m_gbiSecBtnLeft != null; }
            set
            {
                if (m_gbiSecBtnLeft != null != value)
                    ManipulateSpecialItem(value, false);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether if the toolbar should be minimized automatically
        /// when there is not enough space for items.
        /// </summary>
        [Category("Toolbar"),
        DefaultValue(true)]
        public bool MinimizeToolBar
        {
            get { return m_fMinimizeToolBar; }
            set
            {
                if (m_fMinimizeToolBar != value)
                {
                    m_fMinimizeToolBar = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating the minimum buttons allowed if <see cref="MinimizeToolBar"/> is true.
        /// </summary>
        [Category("Toolbar"), DefaultValue(-1)]
        public int MinimumButtons
        {
            get { return m_cMinimumButtons; }
            set
            {
                // -1 means every item must fit. Any smaller value is rejected.
                if (value < -1)
                    throw new ArgumentOutOfRangeException(string.Format("{0} is not a valid value for MinimumItems!", value), (Exception)null);
                if (m_cMinimumButtons != value)
                {
                    m_cMinimumButtons = value;
                    if(MinimizeToolBar) Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the image for Main Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public Image MainButtonIcon
        {
            // The button's icon is returned while it exists. Otherwise the stored icon is
            // returned, which is used when the button is recreated.
            get { return ShowMainCommandButton ? m_gbiMainCmd.Icon : m_imgMainIcon; }
            set
            {
                m_imgMainIcon = value;
                if (ShowMainCommandButton) m_gbiMainCmd.Icon = value;
            }
        }

        /// <summary>
        /// Gets or sets the text of the Main Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public string MainButtonText
        {
            get { return ShowMainCommandButton ? m_gbiMainCmd.Text : null; }
            set
            {
                if (ShowMainCommandButton) m_gbiMainCmd.Text = value;
            }
        }

        /// <summary>
        /// Gets or sets the image for Left Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public Image LeftButtonIcon
        {
            get { return ShowSecondaryCommandButtons ? m_gbiSecBtnLeft.Icon : m_imgLeftIcon; }
            set
            {
                m_imgLeftIcon = value;
                if (ShowSecondaryCommandButtons)
                    m_gbiSecBtnLeft.Icon = value;
            }
        }

        /// <summary>
        /// Gets or sets the text of the Left Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public string LeftButtonText
        {
            get { return ShowSecondaryCommandButtons ? m_gbiSecBtnLeft.Text : null; }
            set { if (ShowSecondaryCommandButtons) m_gbiSecBtnLeft.Text = value; }
        }

        /// <summary>
        /// Gets or sets the image to show for the Right Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public Image RightButtonIcon
        {
            get { return ShowSecondaryCommandButtons ? m_gbiSecBtnRight.Icon : m_imgRightIcon; }
            set
            {
                m_imgRightIcon = value;
                if (ShowSecondaryCommandButtons) m_gbiSecBtnRight.Icon = value;
            }
        }

        /// <summary>
        /// Gets or sets the text of the Right Button.
        /// </summary>
        [Category("Toolbar"), DefaultValue(null)]
        public string RightButtonText
        {
            get
            {
                return ShowSecondaryCommandButtons ? m_gbiSecBtnRight.Text : null;
            }
            set
            {
                if (ShowSecondaryCommandButtons) m_gbiSecBtnRight.Text = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether if the Loading Animation should be shown.
        /// </summary>
        [Category("Toolbar"), DefaultValue(false)]
        public bool LoadingAnimationEnabled
        {
            get { return tmrLoadingAnim.Enabled; }
            set
            {
                // Enabling again while the image still slides out turns it back where it is.
                if (tmrLoadingAnim.Enabled != value || (value && m_iMultiplier < 0))
                {
                    if (value)
                    {
                        // A stopped animation starts fully off the left edge and slides right 5 px
                        // per tick. With a 16 px strip it goes -16, -11, … , 14, then clamps at 15
                        // on the seventh tick.
                        if (!tmrLoadingAnim.Enabled) m_cxLoadingAnimOffset = -Renderer.AnimationStrip.Width;
                        tmrLoadingAnim.Enabled = value;
                        m_iMultiplier = 1;
                    }
                    else
                    {
                        // Disabling only reverses the slide. The timer stops itself once the image
                        // is off the left edge, so LoadingAnimationEnabled stays true until then.
                        m_iMultiplier = -1;
                    }
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether if a focus rectangle should be drawn when the user selects an item using the keyboard.
        /// </summary>
        [Category("Toolbar"), DefaultValue(true)]
        public bool DrawFocusRectangle
        {
            get { return m_fDrawFocusRect; }
            set
            {
                if (m_fDrawFocusRect != value)
                {
                    m_fDrawFocusRect = value;
                    if (m_gbiLastCues != null) Invalidate(m_gbiLastCues.ClientRectangle);
                }
            }
        }

        /// <summary>
        /// Returns a value indicating whether if the current <see cref="GlassBar"/> instance is vertical.
        /// </summary>
        public bool Vertical
        {
            get
            {
                return Dock == DockStyle.Left || Dock == DockStyle.Right;
            }
        }

        /// <summary>
        /// Gets or sets the renderer for this <see cref="GlassBar"/>.
        /// </summary>
        [Category("Toolbar")]
        public GlassBarRenderer Renderer
        {
            get { return m_gbrRenderer; }
            set
            {
                if (m_gbrRenderer != value)
                {
                    PrepareTransition();
                    // The old renderer is detached before the new one is attached, so a renderer
                    // never points at this bar after it is replaced.
                    if (m_gbrRenderer != null) m_gbrRenderer.GlassBarControl = null;
                    m_gbrRenderer = value;
                    if (m_gbrRenderer != null) m_gbrRenderer.GlassBarControl = this;
                    DoTransition();
                }
            }
        }
        #endregion

        #region Public Events
        /// <summary>
        /// Occurs when an item of the <see cref="GlassBar"/> is clicked.
        /// </summary>
        public event GlassBarItemEventHandler ItemClicked;
        #endregion

        #region Public Methods
        /// <summary>
        /// Updates the control only when <see cref="EndUpdate"/> has been called.
        /// </summary>
        public void BeginUpdate()
        {
            // Calls are not counted, so a single EndUpdate ends any number of nested BeginUpdate
            // calls.
            if (!m_fUpdating)
            {
                PrepareTransition();
                m_fUpdating = true;
            }
        }

        /// <summary>
        /// Finishs the update.
        /// </summary>
        public void EndUpdate()
        {
            if (m_fUpdating)
            {
                m_fUpdating = false;
                DoTransition();
            }
        }
        #endregion

        #region Events
        #region Keyboard support
        #region That's the hard part
        /// <summary>
        /// Overridden to get the mnemonic thing.
        /// </summary>
        /// <param name="e">Arguments.</param>
        protected override void OnChangeUICues(UICuesEventArgs e)
        {
 	        base.OnChangeUICues(e);
            // Focus-cue changes alter whether the focus rectangle is drawn, so the whole bar is
            // repainted.
            Invalidate();
        }

        /// <summary>
        /// Overridden to get the first item.
        /// </summary>
        /// <param name="e">Arguments.</param>
        protected override void OnGotFocus(EventArgs e)
        {
 	        base.OnGotFocus(e);
            Invalidate();
        }

        /// <summary>
        /// Overridden to remove the focus rectangle.
        /// </summary>
        /// <param name="e">Arguments.</param>
        protected override void OnLostFocus(EventArgs e)
        {
 	        base.OnLostFocus(e);
        }

        /// <summary>
        /// Processes the Tab key.
        /// </summary>
        /// <param name="forward">Gets a value indicating whether if the user wants to move
        /// to the next item.</param>
        /// <returns>A value indicating whether if the key was processed.</returns>
        protected override bool ProcessTabKey(bool forward)
        {
            if (m_gbiLastCues != null)
            {
                if (m_gbiLastCues.Enabled)
                {
                    m_gbiLastCues.CurrentState = DrawState.Normal;
                    Invalidate(m_gbiLastCues.ClientRectangle);
                }
                // Moving past either end makes the index -1 or one past the last item, so no item
                // is found and the key is reported unhandled. This lets focus leave the control.
                m_gbiLastCues = GetNextItem(m_gbiLastCues.Index + (forward ? 1 : -1), forward);
            }
            else
            {
                // 32767 asks GetNextItem to start from the first item going forward or the last
                // going backward.
                m_gbiLastCues = GetNextItem(32767, forward);
            }
            if (m_gbiLastCues != null) m_gbiLastCues.CurrentState = DrawState.Hot;
            return m_gbiLastCues != null;
        }

        /// <summary>
        /// Allows the use to move the cursor using Left or Right.
        /// </summary>
        /// <param name="msg">The Windows message.</param>
        /// <param name="keyData">The processed key.</param>
        /// <returns>A value indicating whether if the key was processed.</returns>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Left and Right act as Shift+Tab and Tab within the bar.
            return keyData == Keys.Left || keyData == Keys.Right ? ProcessTabKey(keyData == Keys.Right) : base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// Occurs when the user uses Space or Enter to trigger the selected button.
        /// </summary>
        /// <param name="e">The arguments.</param>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyData == Keys.Space || e.KeyData == Keys.Return)
            {
                if (m_gbiLastCues != null && m_gbiLastCues.Enabled)
                {
                    m_gbiLastCues.CurrentState = DrawState.Pushed;
                    e.Handled = true;
                    m_fHasKeyDown = true;
                }
            }
            base.OnKeyDown(e);
        }

        /// <summary>
        /// Occurs when the key is released. This thing basically raises the event if necessary
        /// and prevents being pressed again.
        /// </summary>
        /// <param name="e">The <see cref="KeyEventArgs"/>.</param>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (e.KeyData == Keys.Space || e.KeyData == Keys.Return)
            {
                // The click fires only if the matching key-down happened on this control with an
                // enabled item. A key-up arriving alone is ignored.
                if (m_fHasKeyDown && m_gbiLastCues != null)
                {
                    if(m_gbiLastCues.Enabled) m_gbiLastCues.CurrentState = DrawState.Normal;
                    // The item is drawn normal during the handler and hot afterward, which gives a
                    // pressed-release look.
                    if (ItemClicked != null) ItemClicked(m_gbiLastCues);
                    if(m_gbiLastCues.Enabled) m_gbiLastCues.CurrentState = DrawState.Hot;
                    e.Handled = true;
                }
                m_fHasKeyDown = false;
            }
            base.OnKeyUp(e);
        }

        /// <summary>
        /// Returns the next item from the current index.
        /// </summary>
        /// <param name="internalIndex">The index of the item to search from, or 32767 to start at the first or last item.</param>
        /// <param name="forward">A value indicating whether to search from index.</param>
        /// <returns>The next item that can get the focus, or null.</returns>
        private GlassBarItem GetNextItem(int internalIndex, bool forward)
        {
            // A negative index means no earlier item exists.
            if (internalIndex < 0) return null;
            // The temporary collection has no owner. The special buttons are inserted at their
            // Index, so list position matches Index for the search below.
            GlassBarItemCollection iItems = new GlassBarItemCollection(null);
            foreach (GlassBarItem gbiItem in Items)
            {
                if (gbiItem.Eligble) iItems.Add(gbiItem);
            }
            if (ShowMainCommandButton)
            {
                if (ShowSecondaryCommandButtons && m_gbiSecBtnLeft.Eligble)
                    iItems.Insert(m_gbiSecBtnLeft, m_gbiSecBtnLeft.Index);
                if (m_gbiMainCmd.Eligble) iItems.Insert(m_gbiMainCmd, m_gbiMainCmd.Index);
                if (ShowSecondaryCommandButtons && m_gbiSecBtnRight.Eligble)
                    iItems.Insert(m_gbiSecBtnRight, m_gbiSecBtnRight.Index);
            }
            if (iItems.Count > 0)
            {
                if (forward)
                {
                    if (internalIndex == 32767) internalIndex = 0;
                    // The scan starts at the list position equal to the index and also checks
                    // Index. Items that cannot take focus are skipped.
                    for (int i = internalIndex; i < iItems.Count; i++)
                        if (iItems[i].CanFocus && iItems[i].Index >= internalIndex) return iItems[i];
                }
                else
                {
                    if (internalIndex == 32767) internalIndex = iItems.Count - 1;
                    // A cue left on an item that no longer fits has an index past the list, so
                    // the scan starts at the last shown item.
                    for (int i = Math.Min(internalIndex, iItems.Count - 1); i >= 0; i--)
                        if (iItems[i].CanFocus && iItems[i].Index <= internalIndex) return iItems[i];
                }
            }
            return null;
        }
        #endregion
        #endregion

        private void GlassBar_Load(object sender, EventArgs e)
        {

        }
        #endregion
    }

    /// <summary>
    /// Represents the delegate invoked when an entry is clicked.
    /// </summary>
    /// <param name="item">The item clicked.</param>
    public delegate void GlassBarItemEventHandler(GlassBarItem item);
}
