using System;
using System.Drawing;
using System.Windows.Forms;
using Rilling.Common.UI.Forms;
using EfectosImagen;//Incluye la clase que permite cambiar la imagen de los botones de una manera agradable
using System.IO;

namespace Cubo
{
    /// <summary>
    /// Ventana que permite añadir un nuevo recurso o editar uno ya existente
    /// </summary>
    public partial class NuevoEditarRecur : BalloonWindow
    {
        /// <summary>
        /// 1 adds a new item and 2 edits one. With any other value, Guardar validates and closes
        /// without calling Recursos.
        /// </summary>
        private int metodo;
        private Recurso oldRecur = new Recurso();

        /// <summary>
        /// Constructor de la la clase
        /// </summary>
        /// <param name="recur">El recurso en el caso de que se quiera editar</param>
        /// <param name="modo">
        /// Variable que controla el método de la clase
        /// 1 --> Añadir nuevo recurso
        /// 2 --> Editar un recurso existente
        /// </param>
        public NuevoEditarRecur(Recurso recur, int modo)
        {
            InitializeComponent();
            this.metodo = modo;

            // TbRutaRecur is disabled in the designer, so the path can only change through the two
            // browse buttons. Disabling them in edit mode keeps the stored path fixed.
            if (modo == 2)
            {
                this.TbNombreRecur.Text = recur.Nombre;
                this.TbRutaRecur.Text = recur.Ruta;
                this.TbDescripcionRecur.Text = recur.Descripcion;
                // No browse happens in edit mode, so the icon comes from the stored item and not
                // from Win32.GetBigIcon.
                this.PbIcono.Image = recur.Icono;

                this.BtnArchivoRecur.Enabled = false;
                this.BtnCarpetaRecur.Enabled = false;
            }
            // This is assigned in both modes but only read when metodo is 2. In add mode the
            // caller's argument is never used.
            this.oldRecur = recur;
        }

        private void BtnCancelar_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// A field counts as filled when it is not exactly "", so spaces alone pass. Name is
        /// limited to 50 characters and description to 255 by the designer.
        /// </summary>
        private void BtnGuardar_Click(object sender, EventArgs e)
        {
            //Comprueba que los tres TextBox tengan algún valor
            if (TbNombreRecur.Text != "" && TbRutaRecur.Text != "" && TbDescripcionRecur.Text != "")
            {
                //Coprueba que la ruta introducida corresponda con un ruta existente
                if (File.Exists(TbRutaRecur.Text) || Directory.Exists(TbRutaRecur.Text))
                {
                    Recursos RecurArch = new Recursos();
                    Recurso recur = new Recurso();

                    recur.Nombre = TbNombreRecur.Text;
                    recur.Ruta = TbRutaRecur.Text;
                    recur.Descripcion = TbDescripcionRecur.Text;

                    //Según el método añade o edita el recurso en su fichero correspondiente
                    switch (this.metodo)
                    {
                        case 1:
                            RecurArch.GuardaRecurso(recur);
                            break;
                        case 2:
                            RecurArch.EditarRecurso(this.oldRecur, recur);
                            break;
                    }

                    //Cierra la ventana actual
                    this.Close();
                }
                else
                {
                    // Clearing first removes errors left on other fields by an earlier attempt.
                    this.Error.Clear();
                    this.Error.SetError(this.TbRutaRecur, "La ruta seleccionada no existe");
                }

            }
            else
            {
                // Every empty field is flagged at once. Path existence is only checked once all
                // three are filled.
                this.Error.Clear();

                if (TbNombreRecur.Text == "") this.Error.SetError(this.TbNombreRecur, "Debe introducir un nombre");
                if (TbRutaRecur.Text == "") this.Error.SetError(this.TbRutaRecur, "Debe seleccionar una ruta");
                if (TbDescripcionRecur.Text == "") this.Error.SetError(this.TbDescripcionRecur, "Debe introducir una descripción");
            }

        }

        /// <summary>
        /// Evento que ilumina el botón cuando está encima de él el ratón
        /// </summary>
        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            //Establece un objeto de la clase que lleva las transformaciones de la imagen
            EfectosImagen.EfectosImagen efec = new EfectosImagen.EfectosImagen();

            //Obtiene la imagen del botón activado
            System.Windows.Forms.Button btn = (System.Windows.Forms.Button)sender;
            // The effect works on a copy. CambiarColor runs three times, each time on the previous
            // result.
            Bitmap imagen = new Bitmap(btn.Image);

            //Añade una transformación a la imagen
            btn.Image = efec.CambiarColor(imagen);

            //para aplicar una iluminación más vistosa lo repite 3 veces
            imagen = new Bitmap(btn.Image);
            btn.Image = efec.CambiarColor(imagen);

            imagen = new Bitmap(btn.Image);
            btn.Image = efec.CambiarColor(imagen);
        }

        /// <summary>
        /// Evento que elimina la iluminación del botón
        /// </summary>
        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            //Obtiene la imagen del botón activado
            System.Windows.Forms.Button btn = (System.Windows.Forms.Button)sender;

            //Establece la imagen original del botón según la AccessibleName que lleve asiganada
            switch (Convert.ToInt32(btn.AccessibleName))
            {
                //Botón volver
                case 1:
                    // The designer gives each button an AccessibleName from "1" to "4". A new
                    // button wired to these handlers needs its own number and case, otherwise it
                    // keeps the altered image.
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Process_Stop_32;
                    break;
                //Botón Guardar
                case 2:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Emblem_Default_32;
                    break;
                //Botón Buscar archivo
                case 3:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Edit_Find_32;
                    break;
                //Botón Buscar carpeta
                case 4:
                    btn.Image = global::Cubo.Properties.Resources.Gnome_Folder_Saved_Search_32;
                    break;
            }
        }

        /// <summary>
        /// Evento que controla la imagen del botón cuando se ha presionado dicho botón
        /// </summary>
        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            //Establece un objeto de la clase que lleva las transformaciones de la imagen
            EfectosImagen.EfectosImagen efec = new EfectosImagen.EfectosImagen();

            //Obtiene la imagen del botón activado
            System.Windows.Forms.Button btn = (System.Windows.Forms.Button)sender;
            // The effect is applied on top of the hover image. MouseUp restores the resource
            // image, so the highlight is gone until the mouse enters again.
            Bitmap imagen = new Bitmap(btn.Image);

            //Añade una transformación a la imagen
            btn.Image = efec.Opacidad(imagen);
        }

        /// <summary>
        /// Evento llamado cuando se levanta el botón del ratón después de presionarlo
        /// </summary>
        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            //Llama al evento Btn_MouseLeave para eliminar la iluminación del botón y dejarlo con su imagen original.
            this.Btn_MouseLeave(sender, e);
        }

        /// <summary>
        /// Cancelling the browser leaves the path and the icon as they were.
        /// </summary>
        private void BtnArchivoRecur_Click(object sender, EventArgs e)
        {
            //Muestra la ventana con el buscador de archivos
            if (OpenFile.ShowDialog() != DialogResult.OK) return;

            //Cambia el texto del TextBox de la ruta para que quede con la del archivo seleccionado.
            this.TbRutaRecur.Text = this.OpenFile.FileName;

            //Añade la imagen del archivo en PictureBox
            this.PbIcono.Image = Win32.GetBigIcon(TbRutaRecur.Text);
        }

        /// <summary>
        /// Cancelling the browser leaves the path and the icon as they were.
        /// </summary>
        private void BtnCarpetaRecur_Click(object sender, EventArgs e)
        {
            //Muestra la ventana con el buscador de carpetas
            if (OpenFolder.ShowDialog() != DialogResult.OK) return;

            //Cambia el texto del TextBox de la ruta para que quede con la de la carpeta seleccionada.
            this.TbRutaRecur.Text = this.OpenFolder.SelectedPath;

            //Añade la imagen de la carpeta en en PictureBox
            this.PbIcono.Image = Win32.GetBigIcon(TbRutaRecur.Text);
        }

        /// <summary>
        /// Evento ejecutado cuando se inicia la ventana
        /// </summary>
        private void NuevoEditarRecur_Load(object sender, EventArgs e)
        {
            //Obtiene la ruta donde se ejecuta el Cubo.exe
            FileInfo ruta = new FileInfo(Application.StartupPath + "\\Cubo.exe");

            //Encuentra la ruta root del programa. Que por lo general esta en C:
            string ubicacion = ruta.Directory.Root.ToString();

            //Establece la carpeta inicial para el buscador de archivos
            this.OpenFile.InitialDirectory = ubicacion;

            //Establece el directorio inicial para el buscador de una carpeta
            this.OpenFolder.RootFolder = Environment.SpecialFolder.MyComputer;
            // This is the root of the drive holding the executable. For example, StartupPath
            // "D:\Tools\Cubo" gives "D:\".
            this.OpenFolder.SelectedPath = ubicacion;
        }
    }
}
