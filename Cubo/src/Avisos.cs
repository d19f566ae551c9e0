using System;
using System.Windows.Forms;

namespace Cubo
{
    /// <summary>
    /// Recordatorio de una nota: titulo, fecha y descripcion. Se cierra con su boton.
    /// </summary>
    partial class Avisos : Form
    {
        public Avisos(Nota nota)
        {
            InitializeComponent();
            this.Titulo.Text = nota.Nombre;
            this.Fecha.Text = nota.Fecha;
            this.Descripcion.Text = nota.Descripcion;
        }

        private void BtnCerrar_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
