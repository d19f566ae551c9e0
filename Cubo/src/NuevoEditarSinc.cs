using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Rilling.Common.UI.Forms;

namespace Cubo
{
    /// <summary>
    /// Ventana que permite añadir una nueva sincronización o editar una ya existente
    /// </summary>
    public partial class NuevoEditarSinc : BalloonWindow
    {
        /// <summary>
        /// 1 añade una sincronización nueva y 2 edita la recibida.
        /// </summary>
        private int metodo;
        private Sinc oldSinc = new Sinc();

        /// <summary>
        /// Constructor de la clase
        /// </summary>
        /// <param name="sinc">La sincronización en el caso de que se quiera editar</param>
        /// <param name="modo">1 --> Añadir nueva sincronización, 2 --> Editar una existente</param>
        public NuevoEditarSinc(Sinc sinc, int modo)
        {
            InitializeComponent();
            this.metodo = modo;

            if (modo == 2)
            {
                this.TbNombreSinc.Text = sinc.Nombre;
                this.TbCarpetaPC.Text = sinc.RutaPC;
                this.TbCarpetaUSB.Text = sinc.RutaUSB;
                this.CbModo.SelectedItem = sinc.Modo;
                // As in NuevoEditarRecur, the folders stay fixed in edit mode.
                this.BtnCarpetaPC.Enabled = false;
                this.BtnCarpetaUSB.Enabled = false;
            }
            // Sincs.EditarSinc busca la sincronización antigua por sus cuatro campos.
            this.oldSinc = sinc;
        }

        private void BtnCancelar_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void BtnGuardar_Click(object sender, EventArgs e)
        {
            this.Error.Clear();

            //Comprueba que todos los campos tengan algún valor
            if (TbNombreSinc.Text != "" && TbCarpetaPC.Text != "" && TbCarpetaUSB.Text != "" && CbModo.Text != "")
            {
                //Comprueba que las dos carpetas existan
                if (Directory.Exists(TbCarpetaPC.Text) && Directory.Exists(TbCarpetaUSB.Text))
                {
                    Sincs SincArch = new Sincs();
                    Sinc sinc = new Sinc();

                    sinc.Nombre = TbNombreSinc.Text;
                    sinc.RutaPC = TbCarpetaPC.Text;
                    sinc.RutaUSB = TbCarpetaUSB.Text;
                    sinc.Modo = CbModo.Text;

                    //Según el método añade o edita la sincronización en su fichero
                    switch (this.metodo)
                    {
                        case 1:
                            SincArch.GuardaSinc(sinc);
                            break;
                        case 2:
                            SincArch.EditarSinc(this.oldSinc, sinc);
                            break;
                    }

                    //Cierra la ventana actual
                    this.Close();
                }
                else
                {
                    if (!Directory.Exists(TbCarpetaPC.Text)) this.Error.SetError(this.TbCarpetaPC, "La carpeta seleccionada no existe");
                    if (!Directory.Exists(TbCarpetaUSB.Text)) this.Error.SetError(this.TbCarpetaUSB, "La carpeta seleccionada no existe");
                }
            }
            else
            {
                if (TbNombreSinc.Text == "") this.Error.SetError(this.TbNombreSinc, "Debe introducir un nombre");
                if (TbCarpetaPC.Text == "") this.Error.SetError(this.TbCarpetaPC, "Debe seleccionar una carpeta");
                if (TbCarpetaUSB.Text == "") this.Error.SetError(this.TbCarpetaUSB, "Debe seleccionar una carpeta");
                if (CbModo.Text == "") this.Error.SetError(this.CbModo, "Debe seleccionar un modo");
            }
        }

        /// <summary>
        /// Si se cancela el buscador, SelectedPath conserva su valor anterior.
        /// </summary>
        private void BtnCarpetaPC_Click(object sender, EventArgs e)
        {
            OpenFolder.SelectedPath = TbCarpetaPC.Text;
            if (OpenFolder.ShowDialog() == DialogResult.OK)
                this.TbCarpetaPC.Text = OpenFolder.SelectedPath;
        }

        private void BtnCarpetaUSB_Click(object sender, EventArgs e)
        {
            OpenFolder.SelectedPath = TbCarpetaUSB.Text;
            if (OpenFolder.ShowDialog() == DialogResult.OK)
                this.TbCarpetaUSB.Text = OpenFolder.SelectedPath;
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
                //Botón carpeta del PC
                case 3:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Folder_Saved_Search_32;
                    break;
                //Botón carpeta del USB
                case 4:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Folder_Remote_32;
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
