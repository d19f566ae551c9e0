using System.Windows.Forms;

namespace GlassLib.Controls
{
    /// <summary>
    /// Holds helper methods for controls.
    /// </summary>
    internal static class Helper
    {
        /// <summary>
        /// Returns the form that hosts a control.
        /// </summary>
        /// <param name="control">The control to look from.</param>
        /// <returns>The nearest <see cref="Form"/> among the parents of the control, or null when
        /// the control is not placed on a form yet.</returns>
        public static Form GetParentForm(Control control)
        {
            for (Control ctlParent = control.Parent; ctlParent != null; ctlParent = ctlParent.Parent)
            {
                Form frmParent = ctlParent as Form;
                if (frmParent != null) return frmParent;
            }
            return null;
        }
    }
}
