using System.Drawing;

namespace Cubo
{
    /// <summary>
    /// Datos de un recurso (acceso directo a un archivo o carpeta): nombre, ruta, descripcion e icono.
    /// Un Nombre null indica que no hay ningun recurso seleccionado.
    /// </summary>
    public struct Recurso
    {
        public string Nombre;
        public string Ruta;
        public string Descripcion;
        public Bitmap Icono;
    }
}
