using System;
using System.Drawing;
using System.Windows.Forms;
using Rilling.Common.UI.Forms;

namespace Cubo
{
    /// <summary>
    /// Ventana que permite añadir una nueva nota o editar una ya existente
    /// </summary>
    public partial class NuevoEditarNotas : BalloonWindow
    {
        /// <summary>
        /// 1 añade una nota nueva y 2 edita la nota recibida.
        /// </summary>
        private int metodo;
        private Nota oldNota = new Nota();

        /// <summary>
        /// Constructor de la clase
        /// </summary>
        /// <param name="nota">La nota en el caso de que se quiera editar</param>
        /// <param name="modo">1 --> Añadir nueva nota, 2 --> Editar una nota existente</param>
        public NuevoEditarNotas(Nota nota, int modo)
        {
            InitializeComponent();
            this.metodo = modo;

            if (modo == 2)
            {
                this.TbTituloNota.Text = nota.Nombre;
                // Fecha se guarda con ToShortDateString, que Convert.ToDateTime vuelve a leer.
                this.DtpFecha.Value = Convert.ToDateTime(nota.Fecha);
                this.TbDescripcionNota.Text = nota.Descripcion;
            }
            // Notas.EditarNota busca la nota antigua por sus tres campos.
            this.oldNota = nota;
        }

        private void BtnCancelar_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void BtnGuardar_Click(object sender, EventArgs e)
        {
            //Comprueba que el título y la descripción tengan algún valor
            if (TbTituloNota.Text != "" && TbDescripcionNota.Text != "")
            {
                Notas NotaArch = new Notas();
                Nota nota = new Nota();

                nota.Nombre = TbTituloNota.Text;
                nota.Fecha = DtpFecha.Value.ToShortDateString();
                nota.Descripcion = TbDescripcionNota.Text;

                //Según el método añade o edita la nota en su fichero
                switch (this.metodo)
                {
                    case 1:
                        NotaArch.GuardaNota(nota);
                        break;
                    case 2:
                        NotaArch.EditarNota(this.oldNota, nota);
                        break;
                }

                //Cierra la ventana actual
                this.Close();
            }
            else
            {
                this.Error.Clear();

                if (TbTituloNota.Text == "") this.Error.SetError(this.TbTituloNota, "Debe introducir un título");
                if (TbDescripcionNota.Text == "") this.Error.SetError(this.TbDescripcionNota, "Debe introducir una descripción");
            }
        }

        /// <summary>
        /// Evento que ilumina el botón cuando está encima de él el ratón
        /// </summary>
        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            EfectosImagen.EfectosImagen efec = new EfectosImagen.EfectosImagen();
            Button btn = (Button)sender;

            //para aplicar una iluminación más vistosa lo repite 3 veces
            Bitmap imagen = new Bitmap(btn.Image);
            btn.Image = efec.CambiarColor(imagen);
            imagen = new Bitmap(btn.Image);
            btn.Image = efec.CambiarColor(imagen);
            imagen = new Bitmap(btn.Image);
            btn.Image = efec.CambiarColor(imagen);
        }

        /// <summary>
        /// Evento que elimina la iluminación del botón según su AccessibleName
        /// </summary>
        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            Button btn = (Button)sender;

            switch (Convert.ToInt32(btn.AccessibleName))
            {
                //Botón volver
                case 1:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Process_Stop_32;
                    break;
                //Botón Guardar
                case 2:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Emblem_Default_32;
                    break;
            }
        }

        /// <summary>
        /// Evento que controla la imagen del botón cuando se ha presionado
        /// </summary>
        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            EfectosImagen.EfectosImagen efec = new EfectosImagen.EfectosImagen();
            Button btn = (Button)sender;
            Bitmap imagen = new Bitmap(btn.Image);
            btn.Image = efec.Opacidad(imagen);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            this.Btn_MouseLeave(sender, e);
        }
    }
}
