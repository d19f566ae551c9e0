using System.Windows.Forms;

namespace Cubo
{
    /// <summary>
    /// Ficha de una nota en la vista de notas. Notas.LoadNotes rellena el título, la fecha y la
    /// descripción, y engancha al Boton el evento que selecciona la nota.
    /// </summary>
    public partial class ControlNotas : UserControl
    {
        public ControlNotas()
        {
            InitializeComponent();
        }
    }
}
