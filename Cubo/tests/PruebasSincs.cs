/*
 * Checks that a sync pair whose PC folder disappears after saving is hidden by LoadSincs yet stays
 * in sincs.cube. Paneles collects the ControlSincs that LoadSincs puts into a throwaway panel.
 */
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

        [Fact]
        public void ParConCarpetaPCAusenteNoSeMuestraPeroSigueEnElArchivo()
        {
            // The folder is made by writing a file into it, and it is used as both sides of the
            // pair.
            string pc = Path.GetDirectoryName(Entorno.Archivo("pc/p.txt", "p"));
            Sincs sincs = new Sincs();
            sincs.GuardaSinc(new Sinc { Nombre = "Par", RutaPC = pc, RutaUSB = pc, Modo = "Manual" });
            // Removed after saving, so only the display, not the save, finds it missing.
            Directory.Delete(pc, true);

            Assert.Empty(Paneles(sincs));
            Assert.Contains("<titulo>Par</titulo>", File.ReadAllText(Path.Combine(Entorno.Sistema, "sincs.cube")));
        }
    }
}
