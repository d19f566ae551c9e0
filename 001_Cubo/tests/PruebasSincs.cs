using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace Cubo.Tests
{
    public class PruebasSincs
    {
        public PruebasSincs() { Entorno.Vaciar(); }

        /// <summary>Los paneles que FormSincs muestra (LoadSincs con modo 1).</summary>
        static ControlSincs[] Paneles(Sincs sincs)
        {
            Panel panel = new Panel();
            sincs.LoadSincs(panel, 1);
            return panel.Controls.Cast<ControlSincs>().ToArray();
        }

        static Sinc Seleccionar(Sincs sincs, int i)
        {
            Entorno.Pulsar(Paneles(sincs)[i].Boton);
            return sincs.SincSel;
        }

        [Fact]
        public void ParSeGuardaEditaYBorra()
        {
            string pc = Path.GetDirectoryName(Entorno.Archivo("pc/p.txt", "p"));
            string usb = Path.GetDirectoryName(Path.GetDirectoryName(Entorno.Archivo("llave/sub/u.txt", "u")));
            Sincs sincs = new Sincs();
            sincs.GuardaSinc(new Sinc { Nombre = "Fotos & <mas>", RutaPC = pc, RutaUSB = usb, Modo = "PC -> USB" });
            sincs.GuardaSinc(new Sinc { Nombre = "Otro", RutaPC = pc, RutaUSB = usb, Modo = "Manual" });

            // La carpeta USB se copia una sola vez en Cubix/sincs y el par apunta a la copia.
            Assert.Equal("u", File.ReadAllText(Path.Combine(Entorno.Sincs, "llave", "sub", "u.txt")));
            Sinc sel = Seleccionar(sincs, 0);
            Assert.Equal("Fotos & <mas>", sel.Nombre);
            Assert.Equal(pc, sel.RutaPC);
            Assert.Equal(Application.StartupPath + @"\Cubix\sincs\llave", sel.RutaUSB);
            Assert.Equal("PC -> USB", sel.Modo);

            // Editar con otra carpeta USB (NuevoEditarSinc la deja cambiar): tambien se copia.
            string otra = Path.GetDirectoryName(Entorno.Archivo("otra/o.txt", "o"));
            new Sincs().EditarSinc(sel, new Sinc { Nombre = "Fotos 2", RutaPC = pc, RutaUSB = otra, Modo = "Actualizar" });
            Assert.True(File.Exists(Path.Combine(Entorno.Sincs, "otra", "o.txt")));
            Assert.Equal(new[] { "Fotos 2", "Otro" }, Paneles(sincs).Select(p => p.Boton.Text));
            sel = Seleccionar(sincs, 0);
            Assert.Equal("Actualizar", sel.Modo);
            Assert.Equal(Application.StartupPath + @"\Cubix\sincs\otra", sel.RutaUSB);

            sincs.BorarSinc(Seleccionar(sincs, 1));
            Assert.Equal(new[] { "Fotos 2" }, Paneles(sincs).Select(p => p.Boton.Text));
            sincs.BorarSinc(Seleccionar(sincs, 0));
            Assert.Empty(Paneles(new Sincs()));
        }

        [Fact]
        public void ParConCarpetaPCAusenteNoSeMuestraPeroSigueEnElArchivo()
        {
            string pc = Path.GetDirectoryName(Entorno.Archivo("pc/p.txt", "p"));
            Sincs sincs = new Sincs();
            sincs.GuardaSinc(new Sinc { Nombre = "Par", RutaPC = pc, RutaUSB = pc, Modo = "Manual" });
            Directory.Delete(pc, true);

            Assert.Empty(Paneles(sincs));
            Assert.Contains("<titulo>Par</titulo>", File.ReadAllText(Path.Combine(Entorno.Sistema, "sincs.cube")));
        }
    }
}
