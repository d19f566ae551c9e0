using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

// Todas las pruebas de Cubo comparten los archivos de Cubix junto a Application.StartupPath,
// asi que no se ejecutan en paralelo.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Cubo.Tests
{
    /// <summary>
    /// Entorno comun de las pruebas de Cubo. Bajo dotnet test con Mono, Application.StartupPath
    /// es la carpeta del testhost (TestHostNetFramework del SDK), no la de Cubo.exe: alli se crea
    /// Cubix. Cada prueba la vacia al empezar; lo ultimo que escriben las pruebas queda alli.
    /// </summary>
    static class Entorno
    {
        public static readonly string Cubix = Path.Combine(Application.StartupPath, "Cubix");
        public static readonly string Sistema = Path.Combine(Cubix, "system");
        public static readonly string Recurs = Path.Combine(Cubix, "recurs");
        public static readonly string Sincs = Path.Combine(Cubix, "sincs");
        /// <summary>Carpeta temporal para los archivos de entrada de las pruebas.</summary>
        public static readonly string Temporal = Path.Combine(Path.GetTempPath(), "cubo-pruebas");

        /// <summary>
        /// Deja Cubix/recurs, Cubix/sincs y la carpeta temporal vacias, y en Cubix/system solo
        /// notas.cube, recurs.cube y sincs.cube sin entradas (los crean Notas, Recursos y Sincs). Se llama al empezar cada prueba (en el constructor de la clase).
        /// </summary>
        public static void Vaciar()
        {
            foreach (string carpeta in new[] { Cubix, Temporal })
                if (Directory.Exists(carpeta)) Directory.Delete(carpeta, true);
            Directory.CreateDirectory(Sistema);
            Directory.CreateDirectory(Recurs);
            Directory.CreateDirectory(Sincs);
            Directory.CreateDirectory(Temporal);
            new Notas(); new Recursos(); new global::Cubo.Sincs();
        }

        /// <summary>Crea un archivo con contenido dentro de la carpeta temporal y da su ruta.</summary>
        public static string Archivo(string nombre, string contenido)
        {
            string ruta = Path.Combine(Temporal, nombre);
            Directory.CreateDirectory(Path.GetDirectoryName(ruta));
            File.WriteAllText(ruta, contenido);
            return ruta;
        }

        static readonly BindingFlags Todo = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        /// <summary>Lee un campo, aunque sea privado.</summary>
        public static T Campo<T>(object o, string nombre) { return (T)o.GetType().GetField(nombre, Todo).GetValue(o); }

        /// <summary>Llama a un manejador de eventos, aunque sea privado, con el remitente dado.</summary>
        public static void Llamar(object o, string metodo, object remitente = null, EventArgs e = null)
        {
            o.GetType().GetMethod(metodo, Todo).Invoke(o, new object[] { remitente, e ?? EventArgs.Empty });
        }

        /// <summary>
        /// Lanza el Click de un control como lo haria el usuario; PerformClick no hace nada en un
        /// control que no se esta mostrando.
        /// </summary>
        public static void Pulsar(Control control)
        {
            typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(control, new object[] { EventArgs.Empty });
        }
    }
}
