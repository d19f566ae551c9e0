/*
 * Tests resource storage. GuardaRecurso copies a file, a folder, or the whole folder of a program
 * into Cubix/recurs and records the entry in recurs.cube. LoadRecurs builds one ControlRecurso per
 * shown resource into a panel, and BorarRecurso removes both the record and the copy. Fichas reads
 * what the view would show, and Seleccionar clicks a card the way a user does, so that RecurSel
 * holds the chosen resource.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace Cubo.Tests
{
    public class PruebasRecursos
    {
        /// <summary>
        /// Each test starts from an empty Cubix and an empty temporary folder.
        /// </summary>
        public PruebasRecursos() { Entorno.Vaciar(); }

        /// <summary>Las fichas que FormRecurs muestra (LoadRecurs con modo 1).</summary>
        static ControlRecurso[] Fichas(Recursos recursos)
        {
            // A fresh panel that is never attached, so the cards come only from this one
            // LoadRecurs call.
            Panel panel = new Panel();
            recursos.LoadRecurs(panel, 1);
            return panel.Controls.Cast<ControlRecurso>().ToArray();
        }

        /// <summary>Pulsa la ficha como el usuario y devuelve la seleccion (RecurSel).</summary>
        static Recurso Seleccionar(Recursos recursos, int i)
        {
            // The cards are rebuilt for every selection, and i counts only the cards that are
            // shown.
            Entorno.Pulsar(Fichas(recursos)[i].Boton);
            return recursos.RecurSel;
        }

        /// <summary>
        /// Built with backslashes, the form in which a card's AccessibleName holds the path of the
        /// copy.
        /// </summary>
        static string Copia(string nombre) { return Application.StartupPath + @"\Cubix\recurs\" + nombre; }

        [Fact]
        public void ArchivoYCarpetaSeAnadenEditanYBorranConSusCopias()
        {
            // Ampersand, angle brackets and quotes in the name, path and description check that
            // text survives the trip through recurs.cube.
            string archivo = Entorno.Archivo("a & b.txt", "hola");
            // Two GetDirectoryName calls climb from fotos/sub/f.txt up to fotos, so this resource
            // is a folder with a subfolder.
            string carpeta = Path.GetDirectoryName(Path.GetDirectoryName(Entorno.Archivo("fotos/sub/f.txt", "x")));
            Recursos recursos = new Recursos();
            recursos.GuardaRecurso(new Recurso { Nombre = "<Doc>", Ruta = archivo, Descripcion = "un \"archivo\"" });
            recursos.GuardaRecurso(new Recurso { Nombre = "Fotos", Ruta = carpeta, Descripcion = "una carpeta" });

            Assert.Equal("hola", File.ReadAllText(Path.Combine(Entorno.Recurs, "a & b.txt")));
            Assert.True(File.Exists(Path.Combine(Entorno.Recurs, "fotos", "sub", "f.txt")));
            ControlRecurso[] fichas = Fichas(recursos);
            Assert.Equal(new[] { "<Doc>", "Fotos" }, fichas.Select(f => f.Boton.Text));
            // AccessibleName points at the copy inside Cubix, not at the original path.
            Assert.Equal(new[] { Copia("a & b.txt"), Copia("fotos") }, fichas.Select(f => f.Boton.AccessibleName));
            Assert.All(fichas, f => Assert.NotNull(f.Boton.Image));

            // Editar, como NuevoEditarRecur en modo 2: la ruta no cambia y el recurso sigue en su sitio.
            Recurso viejo = Seleccionar(recursos, 0);
            Assert.Equal("un \"archivo\"", viejo.Descripcion);
            // A separate Recursos instance does the edit, and Fichas on the first instance must
            // still see the change.
            new Recursos().EditarRecurso(viejo, new Recurso { Nombre = "Doc 2", Ruta = viejo.Ruta, Descripcion = "otra" });
            fichas = Fichas(recursos);
            Assert.Equal(new[] { "Doc 2", "Fotos" }, fichas.Select(f => f.Boton.Text));
            Assert.Equal(new[] { "otra", "una carpeta" }, fichas.Select(f => f.Descripcion.Text));

            // Deleting the folder resource removes its whole copied tree.
            recursos.BorarRecurso(Seleccionar(recursos, 1));
            Assert.False(Directory.Exists(Path.Combine(Entorno.Recurs, "fotos")));
            Assert.Equal(new[] { "Doc 2" }, Fichas(recursos).Select(f => f.Boton.Text));
            recursos.BorarRecurso(Seleccionar(recursos, 0));
            Assert.Empty(Directory.GetFileSystemEntries(Entorno.Recurs));
            // A new Recursos reading the file finds no entries.
            Assert.Empty(Fichas(new Recursos()));
        }

        [Fact]
        public void ProgramaSeCopiaYSeBorraConSuCarpeta()
        {
            // For an .exe the whole folder is copied, so the sibling datos.txt lands in
            // recurs/juego, and the card points at juego\juego.exe inside that copy.
            string programa = Entorno.Archivo("juego/juego.exe", "MZ");
            Entorno.Archivo("juego/datos.txt", "d");
            Recursos recursos = new Recursos();
            recursos.GuardaRecurso(new Recurso { Nombre = "Juego", Ruta = programa, Descripcion = "exe" });

            Assert.True(File.Exists(Path.Combine(Entorno.Recurs, "juego", "datos.txt")));
            Assert.Equal(Copia(@"juego\juego.exe"), Fichas(recursos)[0].Boton.AccessibleName);

            recursos.BorarRecurso(Seleccionar(recursos, 0));
            // Deleting the program removes that copied folder.
            Assert.False(Directory.Exists(Path.Combine(Entorno.Recurs, "juego")));
            Assert.Empty(Fichas(recursos));
        }

        [Fact]
        public void RecursoSinCopiaNoSeMuestraPeroSigueEnElArchivo()
        {
            Recursos recursos = new Recursos();
            recursos.GuardaRecurso(new Recurso { Nombre = "Nota", Ruta = Entorno.Archivo("n.txt", "n"), Descripcion = "d" });
            recursos.GuardaRecurso(new Recurso { Nombre = "Otra", Ruta = Entorno.Archivo("o.txt", "o"), Descripcion = "d" });
            // Selected before its copy is removed, because a card without a copy is not shown and
            // could not be clicked afterwards.
            Recurso nota = Seleccionar(recursos, 0);
            File.Delete(Path.Combine(Entorno.Recurs, "n.txt"));

            // The view skips it, while its record stays in recurs.cube.
            Assert.Equal(new[] { "Otra" }, Fichas(recursos).Select(f => f.Boton.Text));
            Assert.Contains("<titulo>Nota</titulo>", File.ReadAllText(Path.Combine(Entorno.Sistema, "recurs.cube")));

            // Borrar un recurso cuya copia no se puede quitar no se lleva los que van detras.
            recursos.BorarRecurso(nota);
            Assert.Equal(new[] { "Otra" }, Fichas(recursos).Select(f => f.Boton.Text));
        }
    }
}
