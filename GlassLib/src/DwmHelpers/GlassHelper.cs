using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GlassLib.Internal;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// The glass frame of a form. Dwm.Glass holds the instance that hands out, through its
    /// indexer, one instance per form; the members act on that per-form instance.
    /// </summary>
    public sealed class GlassHelper
    {
        /// <summary>
        /// Per-form instances. A form's entry goes when the form is disposed.
        /// </summary>
        private static Dictionary<Form, GlassHelper> s_dictForms = new Dictionary<Form, GlassHelper>();

        private Form m_frm;
        private DwmMargins m_margins = new DwmMargins();
        private bool m_fDragExtendedArea = false;

        /// <summary>
        /// Creates the instance that Dwm.Glass returns.
        /// </summary>
        internal GlassHelper()
        {
        }

        private GlassHelper(Form form)
        {
            m_frm = form;
        }

        /// <summary>
        /// Gets the glass frame of the given form.
        /// </summary>
        /// <param name="form">The form whose glass is wanted.</param>
        public GlassHelper this[Form form]
        {
            get
            {
                if (form == null) throw new ArgumentNullException("form");

                GlassHelper gh;
                if (!s_dictForms.TryGetValue(form, out gh))
                {
                    gh = new GlassHelper(form);
                    s_dictForms[form] = gh;
                    form.Disposed += delegate { s_dictForms.Remove(form); };
                }
                return gh;
            }
        }

        /// <summary>
        /// Gets whether the form can show glass, that is whether desktop composition is on.
        /// </summary>
        public bool Enabled
        {
            get { return Dwm.Composition.Enabled; }
        }

        /// <summary>
        /// Gets or sets how far the frame extends into the form's client area. Setting it
        /// extends the frame (while composition is on) and raises the form's MarginsChanged
        /// when the value differs. Where DWM is unavailable, setting does nothing.
        /// </summary>
        public DwmMargins Margins
        {
            get { return m_margins; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                bool fChanged = m_margins.LeftWidth != value.LeftWidth || m_margins.RightWidth != value.RightWidth
                    || m_margins.TopHeight != value.TopHeight || m_margins.BottomHeight != value.BottomHeight;
                m_margins = value;

                // DWM refuses the call while composition is off; the margins are applied again
                // when the caller sets them on CompositionChanged.
                if (Enabled)
                    NativeMethods.SUCCEEDED(NativeMethods.DwmExtendFrameIntoClientArea(m_frm.Handle, ref m_margins));

                if (fChanged) Dwm.Events[m_frm].RaiseMarginsChanged();
            }
        }

        /// <summary>
        /// Gets or sets whether pressing the left button on the glass area drags the form as its
        /// caption does. Where DWM is unavailable, setting does nothing.
        /// </summary>
        public bool DragExtendedArea
        {
            get { return m_fDragExtendedArea; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                m_frm.MouseDown -= OnMouseDown;
                if (value) m_frm.MouseDown += OnMouseDown;
                m_fDragExtendedArea = value;
            }
        }

        /// <summary>
        /// Gives the form back its normal frame (no glass in the client area).
        /// </summary>
        public void Restore()
        {
            Margins = new DwmMargins();
        }

        private void OnMouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && Enabled && IsOnGlass(e.Location))
            {
                // The press is handed to the window as a press on its caption, which starts the move.
                NativeMethods.ReleaseCapture();
                NativeMethods.SendMessage(m_frm.Handle, NativeMethods.WM_NCLBUTTONDOWN,
                    new IntPtr(NativeMethods.HTCAPTION), IntPtr.Zero);
            }
        }

        /// <summary>
        /// Gets whether a client point lies on the extended frame. Any negative margin makes the
        /// whole window glass.
        /// </summary>
        private bool IsOnGlass(Point pt)
        {
            if (m_margins.LeftWidth < 0 || m_margins.RightWidth < 0
                || m_margins.TopHeight < 0 || m_margins.BottomHeight < 0)
                return true;

            Size sz = m_frm.ClientSize;
            return pt.X < m_margins.LeftWidth || pt.X >= sz.Width - m_margins.RightWidth
                || pt.Y < m_margins.TopHeight || pt.Y >= sz.Height - m_margins.BottomHeight;
        }
    }
}
