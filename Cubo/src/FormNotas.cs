/*
 * Shows a full-screen, borderless, always-on-top window whose upper panel is filled by
 * Notas.LoadNotes and whose lower strip holds four icon buttons. The buttons share one set of
 * mouse handlers and are told apart by the integer in their AccessibleName: 1 adds, 2 edits, 3
 * deletes and 4 reloads the list. Add and edit open NuevoEditarNotas modally on the Notas
 * instance's NotaSel, and delete asks for confirmation first. A completed action resets NotaSel,
 * and every click rebuilds the panel. Closing only hides the form, so the same instance and its
 * Notas state stay alive.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Cubo
{
    public partial class FormNotas : Form
    {
        /// <summary>
        /// Shared by every handler; its NotaSel is read as the current selection, and a null Nombre
        /// is treated as no selection.
        /// </summary>
        private Notas nota = new Notas();

        public FormNotas()
        {
            InitializeComponent();
            // Replaces the black background set by InitializeComponent, so it must run after that
            // call.
            this.BackColor = Cubo.Fondo;
        }

        private void FormNotas_Load(object sender, EventArgs e)
        {
            // Fills the notes panel on first load by reusing the reload handler.
            BtnVista_Click(sender, e);
        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            // Runs CambiarColor three times in a row, each time on a fresh Bitmap copy of the
            // image the previous pass produced, so the effect builds up.
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            Bitmap m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
        }
        
        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            // Restores the original resource image for the button's code; a null AccessibleName
            // converts to 0 and falls to default, while a non-numeric one throws.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    b.Image = global::Cubo.Properties.Resources.Gnome_Document_New_32;
                    break;
                case 2:
                    b.Image = global::Cubo.Properties.Resources.Gnome_Edit_Select_All_32;
                    break;
                case 3:
                    b.Image = global::Cubo.Properties.Resources.Gnome_User_Trash_Full_32;
                    break;
                case 4:
                    b.Image = global::Cubo.Properties.Resources.Glade_3_32;
                    break;
                default:
                    break;
            }
        }

        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            // The fade is applied to a copy of whatever image is showing, which may already be the
            // hover-tinted one.
            Bitmap m = new Bitmap(b.Image);
            b.Image = c.Opacidad(m);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // Releasing the button undoes both the press and hover effects by reloading the
            // original image.
            Btn_MouseLeave(sender, e);
        }

        private void Btn_Click(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            NuevoEditarNotas Vent;
            string mensaje = string.Empty;

            // Uses the same codes as Btn_MouseLeave; code 4 never arrives here because BtnVista
            // has its own Click handler.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:

                    // The window is first shown owned by the button, hidden again, then shown
                    // modally, and disposed once the dialog returns.
                    Vent = new NuevoEditarNotas(nota.NotaSel, 1);
                    Vent.Show(b);
                    Vent.Visible = false;
                    Vent.ShowDialog();
                    Vent.Dispose();
                    // Clears the selection so that a later edit or delete needs a new choice.
                    nota.NotaSel = new Nota();

                    break;
                case 2:
                    // Edit and delete do nothing unless the selection has a Nombre.
                    if (nota.NotaSel.Nombre != null)
                    {
                        Vent = new NuevoEditarNotas(nota.NotaSel, 2);
                        Vent.Show(b);
                        Vent.Visible = false;
                        Vent.ShowDialog();
                        Vent.Dispose();
                        nota.NotaSel = new Nota();
                    }
                    break;
                case 3:
                    if (nota.NotaSel.Nombre != null)
                    {
                        // Lists the note's name, date and description so the user can see which
                        // one will be removed.
                        mensaje = "¿Esta seguro que desea borrar la nota?\n\n"
                            + nota.NotaSel.Nombre + "\n" + nota.NotaSel.Fecha + "\n"
                            + nota.NotaSel.Descripcion;
                        if (MessageBox.Show(mensaje, "Aviso", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            nota.BorarNota(nota.NotaSel);
                            nota.NotaSel = new Nota();
                        }
                    }
                    break;
                default:
                    break;
            }
            
            // Runs after every code, including skipped or declined actions, so the panel is
            // rebuilt on every click.
            this.BtnVista_Click(sender, e);
            this.Focus();
        }
         

        private void BtnVista_Click(object sender, EventArgs e)
        {
            // Rebuilds Panel1 from the Notas instance, then gives BtnVista the focus; this also
            // runs on load.
            nota.LoadNotes(this.Contenedor.Panel1, 1);
            this.BtnVista.Focus();
        }

        private void FormNotas_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancelling the close and hiding keeps this instance reusable, so it is never
            // disposed through its own close.
            e.Cancel = true;
            this.Hide();
        }
    }
}
