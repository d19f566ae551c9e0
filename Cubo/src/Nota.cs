using System.Drawing;

namespace Cubo
{
    /// <summary>
    /// Datos de una nota: titulo, fecha, descripcion e icono.
    /// Un Nombre null indica que no hay ninguna nota seleccionada.
    /// </summary>
    public struct Nota
    {
        public string Nombre;
        public string Fecha;
        public string Descripcion;
        public Bitmap Icono;
    }
}
