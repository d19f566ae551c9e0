/*
 * Shows a full-screen, borderless, always-on-top window whose upper panel is filled by
 * Recursos.LoadRecurs and whose lower strip holds four icon buttons. One set of mouse handlers
 * serves all four buttons, which are told apart by the integer in their AccessibleName. Codes 1
 * and 2 open NuevoEditarRecur in mode 1 or 2 on RecurSel, code 3 deletes after a Yes/No prompt,
 * and code 4 reloads. A completed action resets RecurSel, and every click rebuilds the panel.
 * Closing only hides the form, so the Recursos state persists between showings.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Cubo
{
    public partial class FormRecurs : Form
    {
        /// <summary>
        /// Shared by every handler; its RecurSel is read as the current selection, and a null
        /// Nombre is treated as no selection.
        /// </summary>
        private Recursos recu = new Recursos();

        public FormRecurs()
        {
            InitializeComponent();
            // Overrides the designer's black background, so it must come after
            // InitializeComponent.
            this.BackColor = Cubo.Fondo;
        }

        private void FormRecurs_Load(object sender, EventArgs e)
        {
            // Populates the resource panel on first load through the reload handler.
            BtnVista_Click(sender, e);
        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            // Applies CambiarColor three times, each pass working on a new Bitmap copied from the
            // previous result.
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
            // Maps each code back to its resource image; a null AccessibleName becomes 0 and
            // changes nothing, and non-numeric text throws.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    b.Image = global::Cubo.Properties.Resources.Gnome_Drive_Optical_32;
                    break;
                case 2:
                    b.Image = global::Cubo.Properties.Resources.Gnome_Document_Save_As_32;
                    break;
                case 3:
                    b.Image = global::Cubo.Properties.Resources.Gnome_Edit_Delete_32;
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
            // Works on a copy of the current image, which after hovering is already tinted.
            Bitmap m = new Bitmap(b.Image);
            b.Image = c.Opacidad(m);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // Reuses the leave handler to put back the untouched resource image.
            Btn_MouseLeave(sender, e);
        }

        private void Btn_Click(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            NuevoEditarRecur Vent;
            string mensaje = string.Empty;

            // Codes match Btn_MouseLeave; BtnVista (code 4) is wired to BtnVista_Click instead, so
            // it never reaches this switch.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:

                    // The window is shown owned by the button, hidden, then reopened modally, and
                    // disposed after the modal call returns.
                    Vent = new NuevoEditarRecur(recu.RecurSel, 1);
                    Vent.Show(b);
                    Vent.Visible = false;
                    Vent.ShowDialog();
                    Vent.Dispose();
                    // Resets the selection so that the next edit or delete needs a fresh pick.
                    recu.RecurSel = new Recurso();
                    break;
                case 2:
                    // Reparar and Desinstalar are skipped when no resource with a Nombre is
                    // selected.
                    if (recu.RecurSel.Nombre != null)
                    {
                        Vent = new NuevoEditarRecur(recu.RecurSel, 2);
                        Vent.Show(b);
                        Vent.Visible = false;
                        Vent.ShowDialog();
                        Vent.Dispose();
                        recu.RecurSel = new Recurso();
                    }
                    break;
                case 3:
                    if (recu.RecurSel.Nombre != null)
                    {
                        // The prompt names the resource, its Ruta and its description so the user
                        // can confirm the right one.
                        mensaje = "¿Esta seguro que desea borrar el recurso seleccionado?\n\n"
                            + recu.RecurSel.Nombre + "\n" + recu.RecurSel.Ruta + "\n"
                            + recu.RecurSel.Descripcion;
                        if (MessageBox.Show(mensaje, "Aviso", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            recu.BorarRecurso(recu.RecurSel);
                            recu.RecurSel = new Recurso();
                        }
                    }
                    break;
                default:
                    break;
            }

            // Always reached, even when nothing was done, so every button click refreshes the
            // panel.
            this.BtnVista_Click(sender, e);
            this.Focus();
        }


        private void BtnVista_Click(object sender, EventArgs e)
        {
            // Rebuilds Panel1 from the Recursos instance and moves focus to BtnVista; this also
            // runs on load.
            recu.LoadRecurs(this.Contenedor.Panel1, 1);
            this.BtnVista.Focus();
        }

        private void FormRecurs_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Keeps the form alive by hiding it instead of closing it.
            e.Cancel = true;
            this.Hide();
        }
    }
}
