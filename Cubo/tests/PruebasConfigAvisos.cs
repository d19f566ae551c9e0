/*
 * Tests the preferences dialog (Config) and note reminders against the real Autorun.inf at the
 * root of the drive that holds Application.StartupPath. The constructor empties Cubix and moves
 * any existing Autorun.inf into memory. Dispose closes every Avisos form still open, then writes
 * the saved bytes back or deletes the file the test made. Guardar drives Config as a user would,
 * Abiertos lists the open reminder windows, and Esperar pumps the message loop so WinForms timers
 * can fire while a test waits for a condition.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using static Cubo.Tests.Entorno;

namespace Cubo.Tests
{
    /// <summary>
    /// Preferencias (Config) en el Autorun.inf de la raiz de la unidad y avisos de notas. El
    /// Autorun.inf que hubiera se guarda al empezar y se repone al terminar.
    /// </summary>
    public class PruebasConfigAvisos : IDisposable
    {
        /// <summary>
        /// FileInfo does not need Cubo.exe to exist; only its drive root is used, and "Autorun.inf"
        /// is appended to that root path.
        /// </summary>
        static readonly string Autorun = new FileInfo(Application.StartupPath + "\\Cubo.exe").Directory.Root + "Autorun.inf";
        /// <summary>
        /// The bytes of the Autorun.inf found at start, or null when there was none; Dispose uses
        /// the null to choose between restoring and deleting.
        /// </summary>
        readonly byte[] previo;

        public PruebasConfigAvisos()
        {
            Entorno.Vaciar();
            if (File.Exists(Autorun))
            {
                previo = File.ReadAllBytes(Autorun);
                // Removing the file makes every test start from the no-file case unless it writes
                // its own.
                File.Delete(Autorun);
            }
        }

        public void Dispose()
        {
            // ToArray copies the list first, because disposing a form removes it from
            // Application.OpenForms while it is being enumerated; reminders left open would also
            // be counted by Abiertos in the next test.
            foreach (Avisos av in Application.OpenForms.OfType<Avisos>().ToArray()) av.Dispose();
            if (previo != null) File.WriteAllBytes(Autorun, previo);
            else File.Delete(Autorun);
        }

        /// <summary>
        /// The form is never shown, so its Load event never fires and Config_Load is invoked by
        /// reflection; the two fields are then set and BtnGuardar is clicked through
        /// Entorno.Pulsar.
        /// </summary>
        static Config Guardar(string titulo, bool avisos)
        {
            Config confi = new Config();
            Llamar(confi, "Config_Load", confi);
            Campo<TextBox>(confi, "TxtTitulo").Text = titulo;
            Campo<CheckBox>(confi, "ChkAvisos").Checked = avisos;
            Entorno.Pulsar(Campo<Button>(confi, "BtnGuardar"));
            return confi;
        }

        static Avisos[] Abiertos()
        {
            return Application.OpenForms.OfType<Avisos>().ToArray();
        }

        static void Esperar(int ms, Func<bool> hasta)
        {
            // Polls until hasta returns true or ms milliseconds pass, whichever comes first; with
            // hasta always false it is a plain wait of the full time that still pumps messages.
            Stopwatch reloj = Stopwatch.StartNew();
            while (reloj.ElapsedMilliseconds < ms && !hasta())
            {
                // DoEvents lets the Notas timer tick on this thread; the 50 ms sleep keeps the
                // loop from spinning.
                Application.DoEvents();
                Thread.Sleep(50);
            }
        }

        /// <summary>
        /// Dates are produced with ToShortDateString, the same format these tests use for
        /// Nota.Fecha.
        /// </summary>
        static string Hoy { get { return DateTime.Today.ToShortDateString(); } }

        [Fact]
        public void SinAutorunConfigLoEscribeYCuboLeeTituloYAvisa()
        {
            // The note dated today is saved before Cubo starts, so the first reminder has
            // something to show.
            new Notas().GuardaNota(new Nota { Nombre = "Dentista", Fecha = Hoy, Descripcion = "a las 5" });
            Guardar("Mi Cubo", true);
            string[] lineas = File.ReadAllLines(Autorun);
            // With no earlier file, Config writes a full 12-line Autorun.inf whose first line is
            // the section header.
            Assert.Equal(12, lineas.Length);
            Assert.Equal("[autorun]", lineas[0]);

            // Cubo_Load lee el titulo y, con el aviso puesto, arranca el temporizador de Notas.
            Cubo cubo = new Cubo();
            // Load is invoked by reflection again, because this Cubo is never shown.
            Llamar(cubo, "Cubo_Load", cubo);
            Assert.Equal("Mi Cubo", Campo<Label>(cubo, "Titulo").Text);
            // Waits up to 15 seconds for the first Avisos window.
            Esperar(15000, () => Abiertos().Length > 0);
            Assert.Equal("Dentista", Assert.Single(Abiertos()).Controls["Titulo"].Text);
            // El tick siguiente llega al hueco final y para el temporizador antes de borrar nada.
            Esperar(10500, () => false);
            Assert.Single(Abiertos());
            cubo.Dispose();
        }

        [Fact]
        public void ConfigMuestraYReescribeSoloTituloYAviso()
        {
            // Twelve lines with label at index 3 and notas at index 10; the filler lines check
            // that Config keeps every other line as it was.
            string[] antes = { "[autorun]", "open=Otro.exe", "icon=x.ico", "label=Viejo", "a", "b", "c", "d", "e", "[Cubo]", "notas=1", "car=2" };
            File.WriteAllLines(Autorun, antes);
            Config confi = new Config();
            Llamar(confi, "Config_Load", confi);
            Assert.Equal("Viejo", Campo<TextBox>(confi, "TxtTitulo").Text);
            // notas=1 in the file shows as the reminder box checked.
            Assert.True(Campo<CheckBox>(confi, "ChkAvisos").Checked);

            // The title holds an equals sign and an accent, so reading it back must take
            // everything after the first '=' and keep the accent through the write.
            Guardar("Nuevo = título", false);
            string[] despues = File.ReadAllLines(Autorun);
            Assert.Equal("label=Nuevo = título", despues[3]);
            Assert.Equal("notas=0", despues[10]);
            // Copying the two edited lines into antes turns the final comparison into a check that
            // no other line changed.
            antes[3] = despues[3];
            antes[10] = despues[10];
            Assert.Equal(antes, despues);

            Cubo cubo = new Cubo();
            Llamar(cubo, "Cubo_Load", cubo);
            // Cubo reads the new title back from the same file.
            Assert.Equal("Nuevo = título", Campo<Label>(cubo, "Titulo").Text);
            cubo.Dispose();
        }

        [Fact]
        public void NotaDeHoyMuestraAvisoYPideFocoYLaDeLaSemanaQueVieneNo()
        {
            Notas notas = new Notas();
            notas.GuardaNota(new Nota { Nombre = "Hoy", Fecha = Hoy, Descripcion = "comprar pan" });
            notas.GuardaNota(new Nota { Nombre = "Semana", Fecha = DateTime.Today.AddDays(7).ToShortDateString(), Descripcion = "x" });
            int focos = 0;
            // Counts Foco events, so the test can check that only a newly shown reminder raises
            // it.
            notas.Foco += delegate { focos++; };

            // Time_tick is called directly, so the test controls each tick instead of waiting; the
            // first tick shows today's note and raises Foco once, and the note for next week opens
            // nothing.
            Llamar(notas, "Time_tick");
            Avisos av = Assert.Single(Abiertos());
            Assert.Equal(new[] { "Hoy", Hoy, "comprar pan" }, new[] { "Titulo", "Fecha", "Descripcion" }.Select(c => av.Controls[c].Text));
            Assert.Equal(1, focos);

            // A second tick neither opens another window nor raises Foco again.
            Llamar(notas, "Time_tick");
            Assert.Single(Abiertos());
            Assert.Equal(1, focos);

            // Una nota borrada con el temporizador en marcha deja x pasado el hueco final: el tick
            // llega al final sin fallar, y el siguiente arranque empieza otra vez por la primera.
            notas.BorarNota(new Nota { Nombre = "Semana", Fecha = DateTime.Today.AddDays(7).ToShortDateString(), Descripcion = "x" });
            Llamar(notas, "Time_tick");
            Assert.Single(Abiertos());
            Llamar(notas, "Time_tick");
            // The tick that starts over from the first note shows today's note again, giving a
            // second window; it is disposed so that only the original remains.
            Assert.Equal(2, Abiertos().Length);
            foreach (Avisos otro in Abiertos().Where(a => a != av)) otro.Dispose();

            // BtnCerrar on the reminder closes it, leaving no Avisos form open.
            Entorno.Pulsar(av.Controls["BtnCerrar"]);
            Assert.Empty(Abiertos());
        }
    }
}
