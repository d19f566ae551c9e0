using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace Cubo.Tests
{
    public class PruebasNotas
    {
        public PruebasNotas() { Entorno.Vaciar(); }

        /// <summary>Las notas que FormNotas muestra (LoadNotes con modo 1).</summary>
        static ControlNotas[] Fichas(Notas notas)
        {
            Panel panel = new Panel();
            notas.LoadNotes(panel, 1);
            return panel.Controls.Cast<ControlNotas>().ToArray();
        }

        static Nota Seleccionar(Notas notas, int i)
        {
            Entorno.Pulsar(Fichas(notas)[i].Boton);
            return notas.NotaSel;
        }

        [Fact]
        public void NotasSeGuardanEditanYBorranConCaracteresDeMarcado()
        {
            Nota marcado = new Nota { Nombre = "<b>Pan</b> & \"leche\"", Fecha = "01/02/2030", Descripcion = "a < b > c & 'd' ]]> <!--" };
            Notas notas = new Notas();
            notas.GuardaNota(marcado);
            notas.GuardaNota(new Nota { Nombre = "Otra", Fecha = "03/04/2030", Descripcion = "x" });

            Nota sel = Seleccionar(new Notas(), 0);
            Assert.Equal(marcado.Nombre, sel.Nombre);
            Assert.Equal(marcado.Fecha, sel.Fecha);
            Assert.Equal(marcado.Descripcion, sel.Descripcion);

            Nota nueva = new Nota { Nombre = "Pan & <vino>", Fecha = "05/06/2030", Descripcion = "<i>y</i>" };
            notas.EditarNota(sel, nueva);
            ControlNotas[] fichas = Fichas(notas);
            Assert.Equal(new[] { nueva.Nombre, "Otra" }, fichas.Select(f => f.Boton.Text));
            Assert.Equal(new[] { nueva.Descripcion, "x" }, fichas.Select(f => f.Descripcion.Text));
            Assert.Equal(nueva.Fecha, fichas[0].Fecha.Text);

            notas.BorarNota(Seleccionar(notas, 0));
            Assert.Equal(new[] { "Otra" }, Fichas(notas).Select(f => f.Boton.Text));
            notas.BorarNota(Seleccionar(notas, 0));
            Assert.Empty(Fichas(new Notas()));
        }
    }
}
