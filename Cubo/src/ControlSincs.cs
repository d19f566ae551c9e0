using System;
using System.Drawing;
using System.Windows.Forms;

namespace Cubo
{
    /// <summary>
    /// Ficha de una sincronización en la vista de sincronizaciones. Sincs.LoadSincs rellena el
    /// nombre, las dos carpetas y Sincseleccionada, que es lo que ejecuta el botón de sincronizar.
    /// </summary>
    public partial class ControlSincs : UserControl
    {
        public Sinc Sincseleccionada = new Sinc();

        public ControlSincs()
        {
            InitializeComponent();
            this.Size = new Size(330, 45);
        }

        private void BtnEjecutar_Click(object sender, EventArgs e)
        {
            Sincs sincs = new Sincs();
            sincs.Sincronizar(Sincseleccionada);
        }

        /// <summary>
        /// Enganchado a Leave: al perder el foco la ficha se vuelve a plegar.
        /// </summary>
        private void ControlSincs_Leave(object sender, EventArgs e)
        {
            this.BtnEjecutar.Visible = false;
            this.Size = new Size(330, 45);
        }

        /// <summary>
        /// También se ejecuta en Enter: la ficha se despliega y muestra el botón de sincronizar.
        /// </summary>
        private void Boton_Click(object sender, EventArgs e)
        {
            BtnEjecutar.Visible = true;
            this.Size = new Size(330, 95);
        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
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
            switch (Convert.ToInt32(btn.AccessibleName))
            {
                case 1:
                    btn.Image = Properties.Resources.Gnome_View_Refresh_32;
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
            this.Btn_MouseLeave(sender, e);
        }
    }
}
