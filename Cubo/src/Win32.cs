using System.Drawing;
using System.IO;

namespace Cubo
{
    /// <summary>
    /// Iconos del sistema para archivos y carpetas.
    /// </summary>
    class Win32
    {
        /// <summary>
        /// Devuelve el icono grande del archivo o carpeta de la ruta, o null si la ruta no es
        /// ninguna de las dos (por ejemplo la "" que deja un buscador cancelado).
        /// </summary>
        public static Bitmap GetBigIcon(string ruta)
        {
            if (File.Exists(ruta))
            {
                using (Icon icono = Icon.ExtractAssociatedIcon(ruta))
                    return icono.ToBitmap();
            }
            if (Directory.Exists(ruta))
                return Properties.Resources.folder_link;
            return null;
        }
    }
}
