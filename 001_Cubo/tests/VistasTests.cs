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
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Dispose();
        }

        /// <summary>
        /// Contesta, en orden, cada ventana modal que se abra mientras dura el bloque. Una ventana
        /// de más se cierra y hace fallar la prueba, de modo que nunca se queda bloqueada.
        /// </summary>
        sealed class Respuestas : IDisposable
        {
            readonly Queue<Action<Form>> pasos;
            readonly HashSet<Form> vistas = new HashSet<Form>();
            readonly Timer reloj = new Timer { Interval = 50 };
            Exception fallo;

            public Respuestas(params Action<Form>[] pasos)
            {
                this.pasos = new Queue<Action<Form>>(pasos);
                reloj.Tick += delegate
                {
                    Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x.Visible && !vistas.Contains(x));
                    if (f == null) return;
                    vistas.Add(f);
                    try
                    {
                        if (this.pasos.Count == 0) throw new Exception("Ventana de más: " + f.GetType().Name + " " + f.Text);
                        this.pasos.Dequeue()(f);
                    }
                    catch (Exception e)
                    {
                        fallo = fallo ?? e;
                        f.DialogResult = DialogResult.Cancel;
                    }
                };
                reloj.Start();
            }

            public void Dispose()
            {
                reloj.Stop();
                if (fallo != null) throw new Exception("Respuesta fallida", fallo);
                Assert.Empty(pasos);
            }
        }

        static Action<Form> Contestar(DialogResult r)
        {
            return f => { Assert.Equal("MessageBoxForm", f.GetType().Name); f.DialogResult = r; };
        }

        static Action<Form> Rellenar<T>(Action<T> accion) where T : Form
        {
            return f => { accion(Assert.IsType<T>(f)); Llamar(f, "BtnGuardar_Click"); };
        }

        static void Pulsar(Form vista, string boton, params Action<Form>[] pasos)
        {
            using (new Respuestas(pasos)) Llamar(vista, "Btn_Click", Campo<Button>(vista, boton));
        }

        static Control[] Lista(Form vista)
        {
            return Campo<SplitContainer>(vista, "Contenedor").Panel1.Controls.Cast<Control>().ToArray();
        }

        static bool Guardado(string cube, string texto)
        {
            string ruta = Path.Combine(Entorno.Sistema, cube);
            return File.Exists(ruta) && File.ReadAllText(ruta).Contains(texto);
        }

        static string Carpeta(string nombre, params string[] archivos)
        {
            string ruta = Path.Combine(Entorno.Temporal, nombre);
            Directory.CreateDirectory(ruta);
            foreach (string a in archivos) File.WriteAllText(Path.Combine(ruta, a), nombre + "/" + a);
            return ruta;
        }

        [Fact]
        public void Notas_SeAñadenEditanYBorranDesdeLaVista()
        {
            FormNotas vista = new FormNotas();
            vista.Show();
            DateTime dia = new DateTime(2030, 5, 1);

            Pulsar(vista, "BtnAñadir", Rellenar<NuevoEditarNotas>(d =>
            {
                Campo<TextBox>(d, "TbTituloNota").Text = "Dentista";
                Campo<DateTimePicker>(d, "DtpFecha").Value = dia;
                Campo<TextBox>(d, "TbDescripcionNota").Text = "Revisión";
            }));
            ControlNotas nota = Assert.IsType<ControlNotas>(Assert.Single(Lista(vista)));
            Assert.Equal("Dentista", nota.Boton.Text);
            Assert.Equal("Revisión", nota.Descripcion.Text);
            Assert.Equal(dia, Convert.ToDateTime(nota.Fecha.Text));

            Entorno.Pulsar(nota.Boton);
            Pulsar(vista, "BtnModificar", Rellenar<NuevoEditarNotas>(d =>
            {
                Assert.Equal(dia, Campo<DateTimePicker>(d, "DtpFecha").Value);
                Campo<TextBox>(d, "TbTituloNota").Text = "Médico";
            }));
            nota = (ControlNotas)Assert.Single(Lista(vista));
            Assert.Equal("Médico", nota.Boton.Text);
            Assert.Equal("Revisión", nota.Descripcion.Text);

            Entorno.Pulsar(nota.Boton);
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.Yes));
            Assert.Empty(Lista(vista));
            Assert.False(Guardado("notas.cube", "Médico"));
        }

        [Fact]
        public void NuevoEditarNotas_MarcaLosCamposVacíosYNoGuarda()
        {
            NuevoEditarNotas d = new NuevoEditarNotas(new Nota(), 1);
            Campo<TextBox>(d, "TbTituloNota").Text = "Sin descripción";
            Llamar(d, "BtnGuardar_Click");

            ErrorProvider error = Campo<ErrorProvider>(d, "Error");
            Assert.Equal("", error.GetError(Campo<TextBox>(d, "TbTituloNota")));
            Assert.NotEqual("", error.GetError(Campo<TextBox>(d, "TbDescripcionNota")));
            Assert.False(Guardado("notas.cube", "<Nota>"));
        }

        static Action<Form> Par(string nombre, string pc, string usb, string modo)
        {
            return Rellenar<NuevoEditarSinc>(d =>
            {
                Campo<TextBox>(d, "TbNombreSinc").Text = nombre;
                Campo<TextBox>(d, "TbCarpetaPC").Text = pc;
                Campo<TextBox>(d, "TbCarpetaUSB").Text = usb;
                Campo<ComboBox>(d, "CbModo").SelectedItem = modo;
            });
        }

        static void Ejecutar(ControlSincs par, params Action<Form>[] pasos)
        {
            Entorno.Pulsar(par.Boton);
            using (new Respuestas(pasos)) Entorno.Pulsar(Campo<Button>(par, "BtnEjecutar"));
        }

        [Fact]
        public void Sincs_SeAñadenYSeEjecutanDesdeLaVista()
        {
            FormSincs vista = new FormSincs();
            vista.Show();
            string pc = Carpeta("pc", "a.txt"), usb = Carpeta("usb", "b.txt");

            Pulsar(vista, "BtnAñadir", Par("Trabajo", pc, usb, "PC -> USB"));
            string copia = Path.Combine(Entorno.Sincs, "usb");
            Assert.True(File.Exists(Path.Combine(copia, "b.txt")));
            ControlSincs par = Assert.IsType<ControlSincs>(Assert.Single(Lista(vista)));
            Assert.Equal("Trabajo", par.Boton.Text);
            Assert.Equal(pc, par.CarpetaPC.Text);

            Ejecutar(par, Contestar(DialogResult.Yes), Contestar(DialogResult.OK));
            Assert.Equal("pc/a.txt", File.ReadAllText(Path.Combine(copia, "a.txt")));
            Assert.False(File.Exists(Path.Combine(pc, "b.txt")));
        }

        [Fact]
        public void Sincronizar_ActualizarCopiaElMásNuevoYNoSinConfirmar()
        {
            string pc = Carpeta("pc", "x.txt", "y.txt", "solo.txt"), usb = Carpeta("usb", "x.txt", "y.txt");
            File.SetLastWriteTime(Path.Combine(pc, "x.txt"), DateTime.Now.AddHours(-1));
            File.SetLastWriteTime(Path.Combine(pc, "y.txt"), DateTime.Now.AddHours(1));
            new Sincs().GuardaSinc(new Sinc { Nombre = "S", RutaPC = pc, RutaUSB = usb, Modo = "Actualizar" });
            FormSincs vista = new FormSincs();
            vista.Show();
            ControlSincs par = (ControlSincs)Assert.Single(Lista(vista));
            string copia = Path.Combine(Entorno.Sincs, "usb");

            Ejecutar(par, Contestar(DialogResult.No));
            Assert.Equal("pc/x.txt", File.ReadAllText(Path.Combine(pc, "x.txt")));

            Ejecutar(par, Contestar(DialogResult.Yes), Contestar(DialogResult.OK));
            Assert.Equal("usb/x.txt", File.ReadAllText(Path.Combine(pc, "x.txt")));
            Assert.Equal("pc/y.txt", File.ReadAllText(Path.Combine(copia, "y.txt")));
            Assert.False(File.Exists(Path.Combine(copia, "solo.txt")));
        }

        [Fact]
        public void Sincs_SeEditanConOtraCarpetaUSBYSeBorranDesdeLaVista()
        {
            string pc = Carpeta("pc", "a.txt"), usb = Carpeta("usb"), otra = Carpeta("otra", "c.txt");
            new Sincs().GuardaSinc(new Sinc { Nombre = "S", RutaPC = pc, RutaUSB = usb, Modo = "Manual" });
            FormSincs vista = new FormSincs();
            vista.Show();

            Entorno.Pulsar(((ControlSincs)Assert.Single(Lista(vista))).Boton);
            Pulsar(vista, "BtnModificar", Rellenar<NuevoEditarSinc>(d =>
            {
                Assert.Equal("Manual", Campo<ComboBox>(d, "CbModo").Text);
                Campo<TextBox>(d, "TbNombreSinc").Text = "Otra";
                Campo<TextBox>(d, "TbCarpetaUSB").Text = otra;
            }));
            ControlSincs par = Assert.IsType<ControlSincs>(Assert.Single(Lista(vista)));
            Assert.Equal("Otra", par.Boton.Text);
            Assert.True(File.Exists(Path.Combine(Entorno.Sincs, "otra", "c.txt")));

            Entorno.Pulsar(par.Boton);
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.No));
            Assert.Single(Lista(vista));
            Entorno.Pulsar(((ControlSincs)Lista(vista)[0]).Boton);
            Pulsar(vista, "BtnBorrar", Contestar(DialogResult.Yes));
            Assert.Empty(Lista(vista));
        }

        [Fact]
        public void NuevoEditarSinc_MarcaVacíosYCarpetasQueNoExisten()
        {
            NuevoEditarSinc d = new NuevoEditarSinc(new Sinc(), 1);
            ErrorProvider error = Campo<ErrorProvider>(d, "Error");
            string[] campos = { "TbNombreSinc", "TbCarpetaPC", "TbCarpetaUSB" };
            Llamar(d, "BtnGuardar_Click");
            foreach (string c in campos) Assert.NotEqual("", error.GetError(Campo<TextBox>(d, c)));
            Assert.NotEqual("", error.GetError(Campo<ComboBox>(d, "CbModo")));

            Par("S", Carpeta("pc"), Path.Combine(Entorno.Temporal, "falta"), "Manual")(d);
            Assert.Equal("", error.GetError(Campo<TextBox>(d, "TbCarpetaPC")));
            Assert.NotEqual("", error.GetError(Campo<TextBox>(d, "TbCarpetaUSB")));
            Assert.False(Guardado("sincs.cube", "<Sinc>"));
        }
    }
}
