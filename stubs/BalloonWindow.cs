// Stand-in for the outside Rilling.Common.UI.Forms.BalloonWindow (a dialog form that pops out
// beside a control), which cannot be had here. Show(anchor) only places the window beside the
// anchor and sets its owner; ShowDialog then shows it (Mono hangs on a form that was shown
// modeless, hidden and then shown modally).
using System.Drawing;
using System.Windows.Forms;

namespace Rilling.Common.UI.Forms
{
    public class BalloonWindow : Form
    {
        private const int CS_DROPSHADOW = 0x20000;
        private bool m_shadow = true;

        public BalloonWindow()
        {
            StartPosition = FormStartPosition.Manual;
        }

        /// <summary>Whether the window casts a drop shadow.</summary>
        public bool Shadow
        {
            get { return m_shadow; }
            set { m_shadow = value; if (IsHandleCreated) RecreateHandle(); }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                if (m_shadow) cp.ClassStyle |= CS_DROPSHADOW;
                return cp;
            }
        }

        /// <summary>
        /// Places the window beside the anchor (to its left, or to its right when there is no
        /// room) inside the anchor's screen, and makes the anchor's form its owner. It does not
        /// show the window.
        /// </summary>
        public void Show(Control anchor)
        {
            Rectangle a = anchor.RectangleToScreen(anchor.ClientRectangle);
            Rectangle area = Screen.FromControl(anchor).WorkingArea;
            int x = a.Left - Width;
            if (x < area.Left) x = a.Right;
            int y = a.Top + (a.Height - Height) / 2;
            x = System.Math.Max(area.Left, System.Math.Min(x, area.Right - Width));
            y = System.Math.Max(area.Top, System.Math.Min(y, area.Bottom - Height));
            Location = new Point(x, y);
            Form owner = anchor.FindForm();
            if (owner != this) Owner = owner;
        }
    }
}
