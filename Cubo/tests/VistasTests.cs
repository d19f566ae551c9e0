/*
 * Drives the notes and sync views the way a user would. Pulsar calls a view's Btn_Click with the
 * named button, while a Respuestas object answers each modal dialog in order. Rellenar fills a
 * dialog and calls its BtnGuardar_Click. A modal dialog blocks the test thread, so the answers run
 * from a WinForms Timer that ticks inside the dialog's own message loop. Lista reads the cards in
 * the view, Guardado looks for text in a .cube file, and Carpeta builds folders whose files record
 * where each copy came from.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using static Cubo.Tests.Entorno;

namespace Cubo.Tests
{
    /// <summary>
    /// Vistas de notas y sincronizaciones, recorridas como lo hace el usuario: los botones de la
    /// vista abren los diálogos, que se rellenan y se guardan; los MessageBox se contestan.
    /// </summary>
    public class VistasTests : IDisposable
    {
        public VistasTests() { Entorno.Vaciar(); }

        public void Dispose()
        {
            // ToArray is needed because disposing a form removes it from OpenForms during the
            // loop.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Dispose();
        }

        /// <summary>
        /// Contesta, en orden, cada ventana modal que se abra mientras dura el bloque. Una ventana
        /// de más se cierra y hace fallar la prueba, de modo que nunca se queda bloqueada.
        /// </summary>
        sealed class Respuestas : IDisposable
        {
            /// <summary>
            /// Steps still to run; each new modal form takes the next one.
            /// </summary>
            readonly Queue<Action<Form>> pasos;
            /// <summary>
            /// Forms already handled, so a dialog still open on a later tick is not answered twice.
            /// </summary>
            readonly HashSet<Form> vistas = new HashSet<Form>();
            /// <summary>
            /// A System.Windows.Forms.Timer ticks on the UI thread, including while ShowDialog or
            /// MessageBox runs its modal loop, which is what lets it reach the dialog.
            /// </summary>
            readonly Timer reloj = new Timer { Interval = 50 };
            /// <summary>
            /// First exception raised by a step; it is kept and rethrown from Dispose, so the
            /// failure reaches the test method.
            /// </summary>
            Exception fallo;

            public Respuestas(params Action<Form>[] pasos)
            {
                this.pasos = new Queue<Action<Form>>(pasos);
                reloj.Tick += delegate
                {
                    // LastOrDefault takes the most recently opened modal form, the one on top,
                    // such as a MessageBox raised from inside a dialog.
                    Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x.Visible && !vistas.Contains(x));
                    if (f == null) return;
                    vistas.Add(f);
                    try
                    {
                        // A modal form with no step left is an error; the catch below still
                        // cancels it, so the test does not hang.
                        if (this.pasos.Count == 0) throw new Exception("Ventana de más: " + f.GetType().Name + " " + f.Text);
                        this.pasos.Dequeue()(f);
                    }
                    catch (Exception e)
                    {
                        // Only the first failure is kept; later ones are dropped.
                        fallo = fallo ?? e;
                        // Setting DialogResult on a modal form ends its modal loop, which frees
                        // the blocked test.
                        f.DialogResult = DialogResult.Cancel;
                    }
                };
                reloj.Start();
            }

            public void Dispose()
            {
                reloj.Stop();
                // The step failure is rethrown wrapped, then every step must have been used, so a
                // dialog that never opened also fails the test.
                if (fallo != null) throw new Exception("Respuesta fallida", fallo);
                Assert.Empty(pasos);
            }
        }

        static Action<Form> Contestar(DialogResult r)
        {
            // Accepts only a MessageBox; any other modal form at this step fails the assertion and
            // Respuestas cancels it.
            return f => { Assert.Equal("MessageBoxForm", f.GetType().Name); f.DialogResult = r; };
        }

        static Action<Form> Rellenar<T>(Action<T> accion) where T : Form
        {
            // IsType fails on a dialog of another type; calling BtnGuardar_Click runs the same
            // validation and saving as the button.
            return f => { accion(Assert.IsType<T>(f)); Llamar(f, "BtnGuardar_Click"); };
        }

        static void Pulsar(Form vista, string boton, params Action<Form>[] pasos)
        {
            // Respuestas is created before the click, so its timer is already running when the
            // dialog blocks, and it is disposed right after to check the answers.
            using (new Respuestas(pasos)) Llamar(vista, "Btn_Click", Campo<Button>(vista, boton));
        }

        static Control[] Lista(Form vista)
        {
            // The cards sit in Panel1 of the SplitContainer named Contenedor, in display order.
            return Campo<SplitContainer>(vista, "Contenedor").Panel1.Controls.Cast<Control>().ToArray();
        }

        static bool Guardado(string cube, string texto)
        {
            string ruta = Path.Combine(Entorno.Sistema, cube);
            // False both for a missing file and for missing text.
            return File.Exists(ruta) && File.ReadAllText(ruta).Contains(texto);
        }

        static string Carpeta(string nombre, params string[] archivos)
        {
            string ruta = Path.Combine(Entorno.Temporal, nombre);
            Directory.CreateDirectory(ruta);
            // For example, Carpeta("pc", "a.txt") creates pc/a.txt containing "pc/a.txt".
            foreach (string a in archivos) File.WriteAllText(Path.Combine(ruta, a), nombre + "/" + a);
            return ruta;
        }

        [Fact]
        public void Notas_SeAñadenEditanYBorranDesdeLaVista()
        {
            // An existing note, so the note added below appears after it, at index 1.
            new Notas().GuardaNota(new Nota { Nombre = "Otra", Fecha = "03/04/2030", Descripcion = "x" });
            FormNotas vista = new FormNotas();
            vista.Show();
            DateTime dia = new DateTime(2030, 5, 1);
            // El marcado sobrevive a la ida y vuelta por notas.cube.
            string titulo = "<b>Pan</b> & \"leche\"", descripcion = "a < b > c & 'd' ]]> <!--";

            // The title and description include XML-special characters, among them a CDATA end and
            // a comment start.
            Pulsar(vista, "BtnAñadir", Rellenar<NuevoEditarNotas>(d =>
            {
                Campo<TextBox>(d, "TbTituloNota").Text = titulo;
                Campo<DateTimePicker>(d, "DtpFecha").Value = dia;
                Campo<TextBox>(d, "TbDescripcionNota").Text = descripcion;
            }));
            ControlNotas nota = Assert.IsType<ControlNotas>(Lista(vista)[1]);
            Assert.Equal(new[] { "Otra", titulo }, Lista(vista).Select(c => ((ControlNotas)c).Boton.Text));
            Assert.Equal(descripcion, nota.Descripcion.Text);
            // The date is compared as a DateTime parsed from the card text, so the display format
            // does not matter.
            Assert.Equal(dia, Convert.ToDateTime(nota.Fecha.Text));

            // Clicking the card selects it before Modificar.
            Entorno.Pulsar(nota.Boton);
            Pulsar(vista, "BtnModificar", Rellenar<NuevoEditarNotas>(d =>
            {
                // The edit dialog opens filled with the stored title and date.
                Assert.Equal(titulo, Campo<TextBox>(d, "TbTituloNota").Text);
                Assert.Equal(dia, Campo<DateTimePicker>(d, "DtpFecha").Value);
                Campo<TextBox>(d, "TbTituloNota").Text = "Médico";
            }));
            Assert.Equal(new[] { "Otra", "Médico" }, Lista(vista).Select(c => ((ControlNotas)c).Boton.Text));
            // Only the title changed; the description is kept.
            Assert.Equal(descripcion, ((ControlNotas)Lista(vista)[1]).Descripcion.Text);

            Entorno.Pulsar(((ControlNotas)Lista(vista)[1]).Boton);
            // Deleting asks for confirmation; Yes removes the note from the view and from the
            // file.
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.Yes));
            Assert.Equal("Otra", ((ControlNotas)Assert.Single(Lista(vista))).Boton.Text);
            Assert.False(Guardado("notas.cube", "Médico"));
        }

        [Fact]
        public void Notas_ArchivoDañadoNoSeVacíaYSeAvisa()
        {
            Nota nota = new Nota { Nombre = "Pan", Fecha = "03/04/2030", Descripcion = "x" };
            Notas notas = new Notas();
            notas.GuardaNota(nota);
            string ruta = Path.Combine(Entorno.Sistema, "notas.cube");
            // The appended unclosed element makes notas.cube malformed XML.
            File.AppendAllText(ruta, "<NOTAS>");
            string antes = File.ReadAllText(ruta);

            // Each of the three calls is expected to show one message box, answered OK.
            using (new Respuestas(Contestar(DialogResult.OK), Contestar(DialogResult.OK), Contestar(DialogResult.OK)))
            {
                notas.EditarNota(nota, new Nota { Nombre = "Leche", Fecha = nota.Fecha, Descripcion = "y" });
                notas.BorarNota(nota);
                notas.GuardaNota(nota);
            }
            // The file is still exactly as it was after the damage, so no call overwrote it.
            Assert.Equal(antes, File.ReadAllText(ruta));
        }

        [Fact]
        public void NuevoEditarNotas_MarcaLosCamposVacíosYNoGuarda()
        {
            // Mode 1 with an empty Nota; only the title gets filled.
            NuevoEditarNotas d = new NuevoEditarNotas(new Nota(), 1);
            Campo<TextBox>(d, "TbTituloNota").Text = "Sin descripción";
            Llamar(d, "BtnGuardar_Click");

            ErrorProvider error = Campo<ErrorProvider>(d, "Error");
            // An empty string from GetError means no error, so only the empty description is
            // marked.
            Assert.Equal("", error.GetError(Campo<TextBox>(d, "TbTituloNota")));
            Assert.NotEqual("", error.GetError(Campo<TextBox>(d, "TbDescripcionNota")));
            // Nothing was saved.
            Assert.False(Guardado("notas.cube", "<Nota>"));
        }

        static Action<Form> Par(string nombre, string pc, string usb, string modo)
        {
            return Rellenar<NuevoEditarSinc>(d =>
            {
                Campo<TextBox>(d, "TbNombreSinc").Text = nombre;
                Campo<TextBox>(d, "TbCarpetaPC").Text = pc;
                Campo<TextBox>(d, "TbCarpetaUSB").Text = usb;
                // The mode is chosen by the text of the combo item.
                Campo<ComboBox>(d, "CbModo").SelectedItem = modo;
            });
        }

        static void Ejecutar(ControlSincs par, params Action<Form>[] pasos)
        {
            // The card is selected first; Respuestas wraps only the run, which asks for
            // confirmation and then reports the result.
            Entorno.Pulsar(par.Boton);
            using (new Respuestas(pasos)) Entorno.Pulsar(Campo<Button>(par, "BtnEjecutar"));
        }

        [Fact]
        public void Sincs_SeAñadenYSeEjecutanDesdeLaVista()
        {
            FormSincs vista = new FormSincs();
            vista.Show();
            string pc = Carpeta("pc", "a.txt"), usb = Carpeta("usb", "b.txt");

            // Adding copies the USB-side folder into Cubix/sincs under its own folder name, and
            // the card shows the PC path.
            Pulsar(vista, "BtnAñadir", Par("Trabajo", pc, usb, "PC -> USB"));
            string copia = Path.Combine(Entorno.Sincs, "usb");
            Assert.True(File.Exists(Path.Combine(copia, "b.txt")));
            ControlSincs par = Assert.IsType<ControlSincs>(Assert.Single(Lista(vista)));
            Assert.Equal("Trabajo", par.Boton.Text);
            Assert.Equal(pc, par.CarpetaPC.Text);

            // Yes confirms the run and OK closes the result; in PC -> USB mode a.txt reaches the
            // copy and b.txt does not come back to pc.
            Ejecutar(par, Contestar(DialogResult.Yes), Contestar(DialogResult.OK));
            Assert.Equal("pc/a.txt", File.ReadAllText(Path.Combine(copia, "a.txt")));
            Assert.False(File.Exists(Path.Combine(pc, "b.txt")));
        }

        [Fact]
        public void Sincronizar_ActualizarCopiaElMásNuevoYNoSinConfirmar()
        {
            string pc = Carpeta("pc", "x.txt", "y.txt", "solo.txt"), usb = Carpeta("usb", "x.txt", "y.txt");
            // The PC's x.txt is an hour older than the USB side's files, which were just written,
            // y.txt is an hour newer, and solo.txt exists only on the PC.
            File.SetLastWriteTime(Path.Combine(pc, "x.txt"), DateTime.Now.AddHours(-1));
            File.SetLastWriteTime(Path.Combine(pc, "y.txt"), DateTime.Now.AddHours(1));
            new Sincs().GuardaSinc(new Sinc { Nombre = "S", RutaPC = pc, RutaUSB = usb, Modo = "Actualizar" });
            FormSincs vista = new FormSincs();
            vista.Show();
            ControlSincs par = (ControlSincs)Assert.Single(Lista(vista));
            string copia = Path.Combine(Entorno.Sincs, "usb");

            // Answering No runs nothing, so the PC's x.txt keeps its own text.
            Ejecutar(par, Contestar(DialogResult.No));
            Assert.Equal("pc/x.txt", File.ReadAllText(Path.Combine(pc, "x.txt")));

            // After Yes, the newer file wins in each direction: x.txt goes from the copy to pc and
            // y.txt from pc to the copy, while solo.txt is not copied in this mode.
            Ejecutar(par, Contestar(DialogResult.Yes), Contestar(DialogResult.OK));
            Assert.Equal("usb/x.txt", File.ReadAllText(Path.Combine(pc, "x.txt")));
            Assert.Equal("pc/y.txt", File.ReadAllText(Path.Combine(copia, "y.txt")));
            Assert.False(File.Exists(Path.Combine(copia, "solo.txt")));
        }

        [Fact]
        public void Sincs_SeEditanYSeBorranDesdeLaVista()
        {
            string pc = Carpeta("pc", "a.txt"), usb = Carpeta("usb", "b.txt");
            new Sincs().GuardaSinc(new Sinc { Nombre = "Fotos & <mas>", RutaPC = pc, RutaUSB = usb, Modo = "Manual" });
            new Sincs().GuardaSinc(new Sinc { Nombre = "Otro", RutaPC = pc, RutaUSB = usb, Modo = "Manual" });
            FormSincs vista = new FormSincs();
            vista.Show();

            // Al editar, las carpetas quedan fijas; el nombre y el modo cambian.
            Entorno.Pulsar(((ControlSincs)Lista(vista)[0]).Boton);
            Pulsar(vista, "BtnModificar", Rellenar<NuevoEditarSinc>(d =>
            {
                Assert.Equal("Fotos & <mas>", Campo<TextBox>(d, "TbNombreSinc").Text);
                // The dialog shows the full path of the copy under StartupPath, while sincs.cube
                // stores it relative to StartupPath, as checked below.
                Assert.Equal(Application.StartupPath + @"\Cubix\sincs\usb", Campo<TextBox>(d, "TbCarpetaUSB").Text);
                Assert.False(Campo<Button>(d, "BtnCarpetaPC").Enabled);
                Assert.False(Campo<Button>(d, "BtnCarpetaUSB").Enabled);
                Campo<TextBox>(d, "TbNombreSinc").Text = "Fotos 2";
                Campo<ComboBox>(d, "CbModo").SelectedItem = "PC -> USB";
            }));
            Assert.Equal(new[] { "Fotos 2", "Otro" }, Lista(vista).Select(c => ((ControlSincs)c).Boton.Text));
            Assert.True(Guardado("sincs.cube", @"<rutausb>\Cubix\sincs\usb</rutausb>"));
            // The mode is stored with ">" escaped as "&gt;".
            Assert.True(Guardado("sincs.cube", "PC -&gt; USB"));
            // Editing did not touch the copied files.
            Assert.True(File.Exists(Path.Combine(Entorno.Sincs, "usb", "b.txt")));

            Entorno.Pulsar(((ControlSincs)Lista(vista)[1]).Boton);
            // Answering No keeps both pairs; the Yes below removes the selected second pair.
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.No));
            Assert.Equal(2, Lista(vista).Length);
            Entorno.Pulsar(((ControlSincs)Lista(vista)[1]).Boton);
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.Yes));
            Assert.Equal("Fotos 2", ((ControlSincs)Assert.Single(Lista(vista))).Boton.Text);
        }

        [Fact]
        public void NuevoEditarSinc_MarcaVacíosYCarpetasQueNoExisten()
        {
            NuevoEditarSinc d = new NuevoEditarSinc(new Sinc(), 1);
            ErrorProvider error = Campo<ErrorProvider>(d, "Error");
            string[] campos = { "TbNombreSinc", "TbCarpetaPC", "TbCarpetaUSB" };
            // With every field empty, each one is marked, the mode combo included.
            Llamar(d, "BtnGuardar_Click");
            foreach (string c in campos) Assert.NotEqual("", error.GetError(Campo<TextBox>(d, c)));
            Assert.NotEqual("", error.GetError(Campo<ComboBox>(d, "CbModo")));

            // Par's step is applied directly to this dialog, which was never shown: it fills the
            // fields and saves again, now with an existing PC folder and a USB folder that does
            // not exist.
            Par("S", Carpeta("pc"), Path.Combine(Entorno.Temporal, "falta"), "Manual")(d);
            Assert.Equal("", error.GetError(Campo<TextBox>(d, "TbCarpetaPC")));
            Assert.NotEqual("", error.GetError(Campo<TextBox>(d, "TbCarpetaUSB")));
            // Neither attempt saved a pair.
            Assert.False(Guardado("sincs.cube", "<Sinc>"));
        }
    }
}
