using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GlassLib.Internal;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// The DWM events of a window. Dwm.Events holds the instance that hands out, through its
    /// indexers, one instance per window; the events are raised on that per-window instance.
    /// </summary>
    public sealed class EventsHelper
    {
        /// <summary>
        /// Per-window instances, by form and by handle of a window that is not a form of this
        /// process. A form's entry goes when the form is disposed.
        /// </summary>
        private static Dictionary<Form, EventsHelper> s_dictForms = new Dictionary<Form, EventsHelper>();
        private static Dictionary<IntPtr, EventsHelper> s_dictHandles = new Dictionary<IntPtr, EventsHelper>();

        private Form m_frm;
        private IntPtr m_hwnd = IntPtr.Zero;
        private MessageWindow m_wnd;

        /// <summary>
        /// Occurs when desktop composition is turned on or off.
        /// </summary>
        public event DwmEventHandler CompositionChanged;

        /// <summary>
        /// Occurs when the glass margins of the window change through Dwm.Glass.
        /// </summary>
        public event DwmEventHandler MarginsChanged;

        /// <summary>
        /// Occurs when DWM turns the rendering of the window's non-client area on or off.
        /// </summary>
        public event DwmEventHandler NonClientRenderingChanged;

        /// <summary>
        /// Creates the instance that Dwm.Events returns.
        /// </summary>
        internal EventsHelper()
        {
        }

        private EventsHelper(Form form)
        {
            m_frm = form;
        }

        private EventsHelper(IntPtr hwnd)
        {
            m_hwnd = hwnd;
        }

        /// <summary>
        /// Gets the events of the given form.
        /// </summary>
        /// <param name="form">The form whose events are wanted.</param>
        public EventsHelper this[Form form]
        {
            get
            {
                if (form == null) throw new ArgumentNullException("form");

                EventsHelper eh;
                if (!s_dictForms.TryGetValue(form, out eh))
                {
                    eh = new EventsHelper(form);
                    s_dictForms[form] = eh;
                    form.Disposed += delegate { s_dictForms.Remove(form); };
                }
                return eh;
            }
        }

        /// <summary>
        /// Gets the events of the given top-level window. The handle of a form of this process
        /// gives the same instance as the form itself.
        /// </summary>
        /// <param name="hwnd">Handle of the window whose events are wanted.</param>
        public EventsHelper this[IntPtr hwnd]
        {
            get
            {
                Form frm = Control.FromHandle(hwnd) as Form;
                if (frm != null) return this[frm];

                EventsHelper eh;
                if (!s_dictHandles.TryGetValue(hwnd, out eh))
                {
                    eh = new EventsHelper(hwnd);
                    s_dictHandles[hwnd] = eh;
                }
                return eh;
            }
        }

        /// <summary>
        /// Starts watching the window's DWM messages, so that CompositionChanged and
        /// NonClientRenderingChanged are raised. A form is watched again when its handle is
        /// recreated. Calling it again, or where DWM is unavailable, does nothing.
        /// </summary>
        public void AddHandlers()
        {
            if (!Dwm.IsFeatureAvailable() || m_wnd != null) return;

            m_wnd = new MessageWindow(this);
            if (m_frm != null)
            {
                m_frm.HandleCreated += OnHandleCreated;
                if (m_frm.IsHandleCreated) m_wnd.AssignHandle(m_frm.Handle);
            }
            else if (m_hwnd != IntPtr.Zero)
            {
                m_wnd.AssignHandle(m_hwnd);
            }
        }

        /// <summary>
        /// Raises MarginsChanged; called by GlassHelper when it sets new margins.
        /// </summary>
        internal void RaiseMarginsChanged()
        {
            Raise(MarginsChanged);
        }

        private void OnHandleCreated(object sender, EventArgs e)
        {
            // The old handle was released when it was destroyed.
            if (m_wnd.Handle == IntPtr.Zero) m_wnd.AssignHandle(m_frm.Handle);
        }

        private void OnMessage(int msg)
        {
            if (msg == NativeMethods.WM_DWMCOMPOSITIONCHANGED)
                Raise(CompositionChanged);
            else if (msg == NativeMethods.WM_DWMNCRENDERINGCHANGED)
                Raise(NonClientRenderingChanged);
        }

        private void Raise(DwmEventHandler handler)
        {
            if (handler != null)
                handler(this, new DwmEventArgs(Dwm.Composition.Enabled));
        }

        /// <summary>
        /// Subclasses the watched window and passes its messages on to the EventsHelper.
        /// </summary>
        private sealed class MessageWindow : NativeWindow
        {
            private EventsHelper m_owner;

            internal MessageWindow(EventsHelper owner)
            {
                m_owner = owner;
            }

            protected override void WndProc(ref Message m)
            {
                base.WndProc(ref m);
                m_owner.OnMessage(m.Msg);
            }
        }
    }
}
