using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace GlassLib.Rendering
{
    /// <summary>
    /// The renderer a <see cref="GlassBar"/> uses unless told otherwise. It draws the bar from the
    /// images embedded in the library under GlassLib.Images.
    /// </summary>
    public class DefaultGlassBarRenderer : GlassBarRenderer
    {
        /// <summary>
        /// Holds the pieces of the bar frame, indexed by <see cref="BarPart"/>.
        /// </summary>
        private Image[] m_imgParts;

        /// <summary>
        /// Holds the state strips of the items, indexed by <see cref="GlassBarItemKind"/>. Each
        /// strip stacks one frame per <see cref="DrawState"/> from the top.
        /// </summary>
        private Image[] m_imgItemStates;

        /// <summary>
        /// Holds the frames of the loading animation.
        /// </summary>
        private Image m_imgAnimation;

        /// <summary>
        /// Loads the images of the renderer.
        /// </summary>
        public DefaultGlassBarRenderer()
        {
            m_imgParts = new Image[] { GetImage("Tlb_Left.png"), GetImage("Tlb_Right.png"),
                GetImage("Tlb_Center.png"), GetImage("Tlb_Thumb.png") };
            m_imgItemStates = new Image[] { GetImage("Tlb_ItemStates.png"), GetImage("Tlb_MainItemStates.png"),
                GetImage("Tlb_LeftSecondaryStates.png"), GetImage("Tlb_RightSecondaryStates.png") };
            m_imgAnimation = GetImage("Tlb_Loading.png");
        }

        #region Metrics
        /// <summary>
        /// Gets the gap, in pixels, kept between two items.
        /// </summary>
        public override int SeparatorWidth
        {
            get { return 4; }
        }

        /// <summary>
        /// Gets the state strip of the left secondary command button.
        /// </summary>
        public override Image LeftSecondaryStates
        {
            get { return m_imgItemStates[(int)GlassBarItemKind.LeftSecondaryCommand]; }
        }

        /// <summary>
        /// Gets the frames of the loading animation.
        /// </summary>
        public override Image AnimationStrip
        {
            get { return m_imgAnimation; }
        }

        /// <summary>
        /// Gets the number of square frames in <see cref="AnimationStrip"/>.
        /// </summary>
        public override int AnimationFrameCount
        {
            get { return m_imgAnimation.Height / m_imgAnimation.Width; }
        }

        /// <summary>
        /// Returns the size of the image of a piece of the bar frame.
        /// </summary>
        public override Size MeasureBarPart(BarPart part)
        {
            return m_imgParts[(int)part].Size;
        }

        /// <summary>
        /// Returns the size of one frame of the state strip of the given kind.
        /// </summary>
        public override Size MeasureItemBackground(GlassBarItemKind kind)
        {
            Image imgStrip = m_imgItemStates[(int)kind];
            return new Size(imgStrip.Width, imgStrip.Height / 4);
        }
        #endregion

        #region Bar
        /// <summary>
        /// Fills the bar: black on glass (so the glass shows through), the caption colour of the
        /// active or inactive form when docked without glass, the control colour otherwise.
        /// </summary>
        public override void DrawBarBackground(Graphics graphics, bool blending, bool active, bool compositionEnabled,
            bool docked, Rectangle bounds)
        {
            Color clrBack;
            if (compositionEnabled) clrBack = Color.Black;
            else if (!docked) clrBack = SystemColors.Control;
            else clrBack = active ? SystemColors.GradientActiveCaption : SystemColors.GradientInactiveCaption;
            using (SolidBrush brBack = new SolidBrush(clrBack))
                graphics.FillRectangle(brBack, bounds);
        }

        /// <summary>
        /// Stretches the image of the piece over its bounds.
        /// </summary>
        public override void DrawBarPart(Graphics graphics, Rectangle bounds, BarPart part)
        {
            Image imgPart = m_imgParts[(int)part];
            // Pieces are stretched by repeating their pixels, so the edges do not fade into the
            // transparent border that smoothing would read.
            InterpolationMode imOld = graphics.InterpolationMode;
            PixelOffsetMode pomOld = graphics.PixelOffsetMode;
            graphics.InterpolationMode = InterpolationMode.NearestNeighbor;
            graphics.PixelOffsetMode = PixelOffsetMode.Half;
            graphics.DrawImage(imgPart, bounds);
            graphics.InterpolationMode = imOld;
            graphics.PixelOffsetMode = pomOld;
        }

        /// <summary>
        /// Draws the old look, then the new look over it at the given opacity.
        /// </summary>
        public override void DrawImageBlend(Graphics graphics, Image from, Image to, float opacity)
        {
            graphics.DrawImage(from, 0, 0, from.Width, from.Height);
            DrawImagePart(graphics, to, new Rectangle(Point.Empty, to.Size), new Rectangle(Point.Empty, to.Size),
                opacity, false);
        }
        #endregion

        #region Items
        /// <summary>
        /// Draws the frame of the state from the strip of the kind.
        /// </summary>
        public override void DrawItemBackground(Graphics graphics, GlassBarItemKind kind, DrawState state, float opacity,
            Rectangle bounds)
        {
            Size szFrame = MeasureItemBackground(kind);
            DrawImagePart(graphics, m_imgItemStates[(int)kind], bounds,
                new Rectangle(new Point(0, (int)state * szFrame.Height), szFrame), opacity, false);
        }

        /// <summary>
        /// Draws an engraved vertical line in the middle of the separator.
        /// </summary>
        public override void DrawItemSeparator(Graphics graphics, Rectangle bounds)
        {
            int x = bounds.X + (bounds.Width / 2) - 1;
            using (Pen penDark = new Pen(Color.FromArgb(96, Color.Black)))
                graphics.DrawLine(penDark, x, bounds.Top + 4, x, bounds.Bottom - 5);
            using (Pen penLight = new Pen(Color.FromArgb(128, Color.White)))
                graphics.DrawLine(penLight, x + 1, bounds.Top + 4, x + 1, bounds.Bottom - 5);
        }

        /// <summary>
        /// Draws the image as given, or greyed when the item is disabled.
        /// </summary>
        public override void DrawImage(Graphics graphics, Image image, DrawState state, float opacity, Rectangle bounds)
        {
            DrawImagePart(graphics, image, bounds, new Rectangle(Point.Empty, image.Size), opacity,
                state == DrawState.Disabled);
        }

        /// <summary>
        /// Draws the system focus rectangle just inside the item.
        /// </summary>
        public override void DrawFocusRectangle(Graphics graphics, GlassBarItem item)
        {
            ControlPaint.DrawFocusRectangle(graphics, Rectangle.Inflate(item.ClientRectangle, -2, -2));
        }
        #endregion

        /// <summary>
        /// Draws part of an image with an opacity, optionally in grey.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="image">The image.</param>
        /// <param name="bounds">Where the part goes; it is stretched to fit.</param>
        /// <param name="source">The part of the image to draw.</param>
        /// <param name="opacity">The opacity, from 0 to 1.</param>
        /// <param name="grey">A value indicating whether to draw the part in grey at half its opacity.</param>
        private static void DrawImagePart(Graphics graphics, Image image, Rectangle bounds, Rectangle source, float opacity,
            bool grey)
        {
            opacity = Math.Max(0f, Math.Min(1f, opacity));
            if (opacity == 0f || bounds.Width <= 0 || bounds.Height <= 0) return;
            ColorMatrix cmDraw = new ColorMatrix();
            if (grey)
            {
                // Each channel takes the luminance of the pixel.
                float[] aflLuma = { 0.299f, 0.587f, 0.114f };
                for (int iRow = 0; iRow < 3; iRow++)
                    for (int iCol = 0; iCol < 3; iCol++)
                        cmDraw[iRow, iCol] = aflLuma[iRow];
                opacity /= 2;
            }
            cmDraw.Matrix33 = opacity;
            using (ImageAttributes iaDraw = new ImageAttributes())
            {
                iaDraw.SetColorMatrix(cmDraw);
                graphics.DrawImage(image, bounds, source.X, source.Y, source.Width, source.Height,
                    GraphicsUnit.Pixel, iaDraw);
            }
        }
    }
}
