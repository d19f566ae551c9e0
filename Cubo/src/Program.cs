/*
 * Shows the Intro window, then the Cubo window, and turns any exception escaping either into an
 * error message box.
 */
using System;
using System.Windows.Forms;

namespace Cubo
{
    static class Program
    {
        /// <summary>
        /// Punto de entrada principal para la aplicación.
        /// </summary>
        [STAThread]
        static void Main()
        {
            try
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(true);
                Application.Run(new Intro());
                // Application.Run blocks until Intro's message loop ends, so Cubo opens only after
                // Intro closes; an exception from Intro skips it.
                Application.Run(new Cubo());
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error inesperado", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }
}
