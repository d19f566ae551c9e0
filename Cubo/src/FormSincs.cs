/*
 * Manages a list of sync entries in a borderless, topmost, maximized window. The shared Sincs
 * instance fills the upper panel on load and on refresh. The bottom buttons, told apart by
 * AccessibleName, open an add or edit dialog or ask before a delete. Hovering or pressing a button
 * swaps its image for a tinted or faded copy made by EfectosImagen, and leaving or releasing it
 * puts back the resource image. The selection lives in Sincs; after an add, a finished edit or a
 * confirmed delete it is cleared, and every action ends by reloading the list.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Cubo
{
    public partial class FormSincs : Form
    {
        /// <summary>
        /// SincSel lo leen los botones de editar y borrar; se vacía tras cada acción.
        /// </summary>
        private Sincs sinc = new Sincs();

        public FormSincs()
        {
            InitializeComponent();
            // Sustituye el fondo negro del diseñador.
            this.BackColor = Cubo.Fondo;
        }

        private void FormSincs_Load(object sender, EventArgs e)
        {
            // Llena la lista al cargar, igual que el botón de refrescar.
            BtnVista_Click(sender, e);
        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            // El tinte se aplica tres veces, cada una sobre una copia de la imagen actual.
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            Bitmap m = new Bitmap(b.Image);
            // Each pass takes the previous result as its input, so the tint compounds; MouseLeave
            // puts back the resource image, so hovering again starts from the original.
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
        }

        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            // AccessibleName: 1 añadir, 2 editar, 3 borrar, 4 refrescar.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    // Each image must match the one the designer gives that button, or moving the
                    // pointer away would leave a different icon behind.
                    b.Image = Properties.Resources.Gnome_Folder_New_32;
                    break;
                case 2:
                    b.Image = Properties.Resources.Gnome_Document_Save_As_32;
                    break;
                case 3:
                    b.Image = Properties.Resources.Gnome_Edit_Delete_32;
                    break;
                case 4:
                    b.Image = Properties.Resources.Glade_3_32;
                    break;
                // A null AccessibleName converts to 0 and lands here, leaving the image unchanged;
                // non-numeric text throws FormatException.
                default:
                    break;
            }
        }

        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            Bitmap m = new Bitmap(b.Image);
            // The fade is applied to whatever image is showing, usually the hover tint, not to the
            // resource image.
            b.Image = c.Opacidad(m);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // Restoring on release drops both the fade and the hover tint, even if the pointer is
            // still over the button, until it enters again.
            Btn_MouseLeave(sender, e);
        }

        private void Btn_Click(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            NuevoEditarSinc Vent;
            string mensaje = string.Empty;

            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    Vent = new NuevoEditarSinc(sinc.SincSel, 1);
                    // ShowDialog no admite una ventana visible: se oculta entre Show(b) y ShowDialog.
                    Vent.Show(b);
                    Vent.Visible = false;
                    Vent.ShowDialog();
                    Vent.Dispose();
                    // Clearing the selection means a later edit or delete needs a fresh pick from
                    // the list.
                    sinc.SincSel = new Sinc();
                    break;
                case 2:
                    // Un Nombre nulo indica que no hay ninguna sincronización seleccionada.
                    if (sinc.SincSel.Nombre != null)
                    {
                        Vent = new NuevoEditarSinc(sinc.SincSel, 2);
                        Vent.Show(b);
                        Vent.Visible = false;
                        Vent.ShowDialog();
                        Vent.Dispose();
                        sinc.SincSel = new Sinc();
                    }
                    break;
                case 3:
                    if (sinc.SincSel.Nombre != null)
                    {
                        mensaje = "¿Esta seguro que desea borrar la sincronización seleccionada?\n\n"
                            + sinc.SincSel.Nombre + "\n" + sinc.SincSel.RutaPC + "\n"
                            + sinc.SincSel.RutaUSB + "\n" + sinc.SincSel.Modo;
                        if (MessageBox.Show(mensaje, "Aviso", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            // The selection is cleared only after a Yes; after a No it stays set,
                            // though the reload below rebuilds the list.
                            sinc.BorarSinc(sinc.SincSel);
                            sinc.SincSel = new Sinc();
                        }
                    }
                    break;
                default:
                    break;
            }

            // Recarga la lista tras cualquier botón.
            this.BtnVista_Click(sender, e);
            // BtnVista_Click has just focused the refresh button; this moves focus back to the
            // form.
            this.Focus();
        }

        private void BtnVista_Click(object sender, EventArgs e)
        {
            // Panel1 is the upper, scrolling half of the split container; Panel2 holds the fixed
            // button bar.
            sinc.LoadSincs(this.Contenedor.Panel1, 1);
            this.BtnVista.Focus();
        }

        private void FormSincs_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Se conserva la instancia para volver a mostrarla.
            e.Cancel = true;
            this.Hide();
        }
    }
}
