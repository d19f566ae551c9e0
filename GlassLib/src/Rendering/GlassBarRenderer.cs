using System;
using System.Drawing;
using System.IO;

namespace GlassLib.Rendering
{
    /// <summary>
    /// Draws a <see cref="GlassBar"/> and its items. Derive from it and set
    /// <see cref="GlassBar.Renderer"/> to give the bar another look.
    /// </summary>
    public abstract class GlassBarRenderer
    {
        /// <summary>
        /// Holds the <see cref="GlassBar"/> this renderer is attached to.
        /// </summary>
        private GlassBar m_gbControl = null;

        /// <summary>
        /// Loads an image embedded in the library under GlassLib.Images.
        /// </summary>
        /// <param name="name">The file name of the image, e.g. "Tlb_MainItemHoverLayer.png".</param>
        /// <returns>A new copy of the image.</returns>
        /// <exception cref="ArgumentException">No image of that name is embedded.</exception>
        public static Image GetImage(string name)
        {
            using (Stream stmImage = typeof(GlassBarRenderer).Assembly.GetManifestResourceStream("GlassLib.Images." + name))
            {
                if (stmImage == null)
                    throw new ArgumentException(string.Format("{0} is not an image of GlassLib!", name), "name");
                // The bitmap is copied so it does not depend on the stream once it is closed.
                using (Image imgStream = Image.FromStream(stmImage))
                    return new Bitmap(imgStream);
            }
        }

        /// <summary>
        /// Gets or sets the <see cref="GlassBar"/> this renderer draws. The bar sets it when the
        /// renderer is assigned to <see cref="GlassBar.Renderer"/>.
        /// </summary>
        public GlassBar GlassBarControl
        {
            get { return m_gbControl; }
            set { m_gbControl = value; }
        }

        /// <summary>
        /// Gets the gap, in pixels, kept between two items.
        /// </summary>
        public abstract int SeparatorWidth { get; }

        /// <summary>
        /// Gets the image holding the states of the left secondary command button, one frame per
        /// <see cref="DrawState"/> stacked from the top. Its width is the width of the button.
        /// </summary>
        public abstract Image LeftSecondaryStates { get; }

        /// <summary>
        /// Gets the image holding the frames of the loading animation: square frames, as wide as
        /// the image, stacked from the top.
        /// </summary>
        public abstract Image AnimationStrip { get; }

        /// <summary>
        /// Gets the number of frames in <see cref="AnimationStrip"/>.
        /// </summary>
        public abstract int AnimationFrameCount { get; }

        /// <summary>
        /// Returns the size of a piece of the bar frame.
        /// </summary>
        /// <param name="part">The piece to measure.</param>
        public abstract Size MeasureBarPart(BarPart part);

        /// <summary>
        /// Returns the size of the background of an item of the given kind, which is the size the
        /// item takes in the bar.
        /// </summary>
        /// <param name="kind">The kind of the item.</param>
        public abstract Size MeasureItemBackground(GlassBarItemKind kind);

        /// <summary>
        /// Draws the background of the whole bar.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="blending">A value indicating whether a transition is blended over the background.</param>
        /// <param name="active">A value indicating whether the parent form holds the focus.</param>
        /// <param name="compositionEnabled">A value indicating whether the bar lies on glass.</param>
        /// <param name="docked">A value indicating whether the bar is docked to its parent.</param>
        /// <param name="bounds">The client rectangle of the bar.</param>
        public abstract void DrawBarBackground(Graphics graphics, bool blending, bool active, bool compositionEnabled,
            bool docked, Rectangle bounds);

        /// <summary>
        /// Draws a piece of the bar frame.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="bounds">Where the piece goes.</param>
        /// <param name="part">The piece to draw.</param>
        public abstract void DrawBarPart(Graphics graphics, Rectangle bounds, BarPart part);

        /// <summary>
        /// Draws a step of the fade from one look of the bar to another.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="from">The look before the change.</param>
        /// <param name="to">The look after the change.</param>
        /// <param name="opacity">How far the fade went, from 0 (only <paramref name="from"/>) to 1
        /// (only <paramref name="to"/>).</param>
        public abstract void DrawImageBlend(Graphics graphics, Image from, Image to, float opacity);

        /// <summary>
        /// Draws the background of an item.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="kind">The kind of the item.</param>
        /// <param name="state">The state to draw.</param>
        /// <param name="opacity">The opacity, from 0 to 1.</param>
        /// <param name="bounds">The client rectangle of the item.</param>
        public abstract void DrawItemBackground(Graphics graphics, GlassBarItemKind kind, DrawState state, float opacity,
            Rectangle bounds);

        /// <summary>
        /// Draws a separator item.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="bounds">The client rectangle of the separator.</param>
        public abstract void DrawItemSeparator(Graphics graphics, Rectangle bounds);

        /// <summary>
        /// Draws the icon of an item in the given state.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="image">The icon.</param>
        /// <param name="state">The state of the item.</param>
        /// <param name="bounds">Where the icon goes.</param>
        public virtual void DrawImage(Graphics graphics, Image image, DrawState state, Rectangle bounds)
        {
            DrawImage(graphics, image, state, 1f, bounds);
        }

        /// <summary>
        /// Draws an image of an item in the given state and opacity.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="image">The image.</param>
        /// <param name="state">The state of the item.</param>
        /// <param name="opacity">The opacity, from 0 to 1.</param>
        /// <param name="bounds">Where the image goes.</param>
        public abstract void DrawImage(Graphics graphics, Image image, DrawState state, float opacity, Rectangle bounds);

        /// <summary>
        /// Draws the focus rectangle of the item selected with the keyboard.
        /// </summary>
        /// <param name="graphics">The surface to draw on.</param>
        /// <param name="item">The selected item.</param>
        public abstract void DrawFocusRectangle(Graphics graphics, GlassBarItem item);
    }
}
