/*
 * Shows one resource as a card that collapses to a 330x45 name button and expands to 330x95 to
 * reveal its description and a run button. The resource path is kept in Boton.AccessibleName,
 * which both the icon lookup and the launch read. Clicking or entering the control expands it, and
 * leaving collapses it again. Hover and press effects replace the run button's image, and leave or
 * mouse-up restore the stock image.
 */
using System.Drawing;
using System.Windows.Forms;
using System;

namespace Cubo
{
    public partial class ControlRecurso : UserControl
    {
        public ControlRecurso(Recurso recur)
        {
            InitializeComponent();
            // The designer size is 330x95, so this makes the card start collapsed.
            this.Size = new Size(330, 45);
            this.Boton.Text = recur.Nombre;
            this.Descripcion.Text = recur.Descripcion;
            Boton.AccessibleName = recur.Ruta;
            Boton.AccessibleDescription = recur.Descripcion;
            Boton.Image = Win32.GetBigIcon(Boton.AccessibleName);
        }

        private void BtnEjecutar_Click(object sender, EventArgs e)
        {
            // A missing path disables both buttons, and nothing here enables them again.
            if (System.IO.File.Exists(Boton.AccessibleName) || System.IO.Directory.Exists(Boton.AccessibleName))
                System.Diagnostics.Process.Start(Boton.AccessibleName);
            else
            {
                Boton.Enabled = false;
                BtnEjecutar.Enabled = false;
            }
        }

        private void ControlRecurso_MouseLeave(object sender, EventArgs e)
        {
            this.BtnEjecutar.Visible = false;
            this.Size = new Size(330, 45);
        }

        private void Boton_Click(object sender, EventArgs e)
        {
            BtnEjecutar.Visible = true;
            this.Size = new Size(330, 95);

        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            
            // CambiarColor is applied three times in a row, each time to a new Bitmap copy of the
            // current image.
            EfectosImagen.EfectosImagen ef = new EfectosImagen.EfectosImagen();
            Button btn = (Button)sender;
            Bitmap a = new Bitmap(btn.Image);
            btn.Image = ef.CambiarColor(a);
            a = new Bitmap(btn.Image);
            btn.Image = ef.CambiarColor(a);
            a = new Bitmap(btn.Image);
            btn.Image = ef.CambiarColor(a);
        }

        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            Button btn = (Button)sender;
            // The designer sets AccessibleName to "1", which selects the stock arrow. A
            // non-numeric name would throw FormatException.
            int op = Convert.ToInt32(btn.AccessibleName);
            switch (op)
            {
                case 1:
                    btn.Image = Properties.Resources.Gnome_Go_Next_32;
                    break;
                default:
                    break;
            }
        }
        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            EfectosImagen.EfectosImagen ef = new EfectosImagen.EfectosImagen();
            Button btn = (Button)sender;
            Bitmap a = new Bitmap(btn.Image);
            btn.Image = ef.Opacidad(a);           
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // Releasing the mouse reuses the leave logic to undo the Opacidad effect.
            this.Btn_MouseLeave(sender, e);
        }

        private void ControlRecurso_Load(object sender, EventArgs e)
        {

        }

    }
}
