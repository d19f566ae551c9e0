using System.IO;

namespace Cubo
{
    /// <summary>
    /// Copia de carpetas completas.
    /// </summary>
    class CopiarCarpeta
    {
        /// <summary>
        /// Copia la carpeta origen en destino con todos sus archivos y subcarpetas.
        /// Crea destino si no existe y sobrescribe los archivos que ya esten.
        /// </summary>
        public static void CopyFolder(string origen, string destino)
        {
            Directory.CreateDirectory(destino);

            foreach (string archivo in Directory.GetFiles(origen))
                File.Copy(archivo, Path.Combine(destino, Path.GetFileName(archivo)), true);

            foreach (string carpeta in Directory.GetDirectories(origen))
                CopyFolder(carpeta, Path.Combine(destino, Path.GetFileName(carpeta)));
        }
    }
}
