/*
 * Tests the main Cubo panel. The constructor empties Cubix and really shows the panel, so its Load
 * runs and its controls are live; each test disposes it afterwards. Handlers are invoked by
 * reflection with the sender they expect, and menu items through PerformClick. Drive removal is
 * raised by calling the DeviceRemoved delegate read out of Cubo's DriveDetector.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using USB;
using Xunit;
using static Cubo.Tests.Entorno;

namespace Cubo.Tests
{
    /// <summary>
    /// El panel: arranque, botones, menu y retirada de la unidad, como los une Cubo.
    /// </summary>
    public class PruebasPanel : IDisposable
    {
        readonly Cubo cubo;

        public PruebasPanel()
        {
            Vaciar();
            cubo = new Cubo();
            cubo.Show();
        }

        public void Dispose()
        {
            cubo.Dispose();
        }

        [Fact]
        public void IntroSeCierraSolaYElPanelQuedaAbajoALaDerecha()
        {
            // Set only if the 8-second guard timer had to close Intro, meaning it did not close
            // itself.
            bool cerradaPorLaPrueba = false;
            Intro intro = new Intro();
            Timer limite = new Timer { Interval = 8000 };
            limite.Tick += delegate { cerradaPorLaPrueba = true; intro.Close(); };
            limite.Start();
            // Application.Run blocks until Intro closes and runs its own message loop, which is
            // where the guard Timer ticks.
            Application.Run(intro);
            limite.Stop();
            Assert.False(cerradaPorLaPrueba);

            Rectangle pantalla = Screen.PrimaryScreen.Bounds;
            // The expected spot leaves 10 pixels to the right edge and 40 to the bottom edge of
            // the primary screen.
            Assert.Equal(new Point(pantalla.Width - cubo.Width - 10, pantalla.Height - cubo.Height - 40), cubo.Location);
        }

        [Fact]
        public void BotonSeTineAlPasarYAlPulsarYRecuperaSuIcono()
        {
            Button boton = Campo<Button>(cubo, "BtnNotas");
            // MouseEnter receives the button as sender; the recoloured image is then checked pixel
            // by pixel.
            Llamar(cubo, "Btn_MouseEnter", boton);
            // Los iconos de ejemplo son rojo puro, que CambiarColor pasa a azul.
            Assert.Equal(Color.FromArgb(255, 0, 0, 255), ((Bitmap)boton.Image).GetPixel(5, 5));
            Llamar(cubo, "Btn_MouseDown", boton, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
            // Pressing makes the pixel partly transparent, with alpha below 255.
            Assert.True(((Bitmap)boton.Image).GetPixel(5, 5).A < 255);
            Llamar(cubo, "Btn_MouseLeave", boton);
            // Leaving restores the original red, so entering and pressing must not have
            // overwritten the stored icon.
            Assert.Equal(Color.FromArgb(255, 255, 0, 0), ((Bitmap)boton.Image).GetPixel(5, 5));
        }

        [Fact]
        public void InicioEscondeLasVistasYHabilitaLosBotones()
        {
            Button notas = Campo<Button>(cubo, "BtnNotas");
            // Opening the notes view shows it and disables its own button.
            Llamar(cubo, "Btn_Click", notas);
            Assert.True(Campo<FormNotas>(cubo, "notas").Visible);
            Assert.False(notas.Enabled);

            // BtnMenu returns to the start: the view hides, the buttons are enabled again and the
            // section label is cleared.
            Llamar(cubo, "Btn_Click", Campo<Button>(cubo, "BtnMenu"));
            Assert.False(Campo<FormNotas>(cubo, "notas").Visible);
            Assert.True(notas.Enabled);
            Assert.Equal("", Campo<Label>(cubo, "Seccion").Text);
        }

        [Fact]
        public void EsconderMostrarYSalir()
        {
            ToolStripMenuItem esconder = Campo<ToolStripMenuItem>(cubo, "esconderToolStripMenuItem");
            // Salir hides the panel into the tray icon and relabels the menu item to Mostrar.
            Entorno.Pulsar(Campo<Button>(cubo, "Salir"));
            Assert.False(cubo.Visible);
            Assert.True(Campo<NotifyIcon>(cubo, "Notifi").Visible);
            Assert.Equal("Mostrar", esconder.Text);

            // The same menu item toggles the panel back to visible and relabels itself Esconder.
            esconder.PerformClick();
            Assert.True(cubo.Visible);
            Assert.Equal("Esconder", esconder.Text);

            // Cerrar sin pasar por Salir solo lo esconde.
            cubo.Close();
            Assert.False(cubo.IsDisposed);

            // Only the Salir menu item actually disposes the form.
            Campo<ToolStripMenuItem>(cubo, "salirToolStripMenuItem").PerformClick();
            Assert.True(cubo.IsDisposed);
        }

        [Fact]
        public void RetirarLaUnidadDeCuboLoCierraYOtraNo()
        {
            DriveDetector detector = Campo<DriveDetector>(cubo, "driveDetector");
            // The event's backing field is read and invoked directly, so a removal is raised
            // without any hardware.
            DriveDetectorEventHandler retirada = Campo<DriveDetectorEventHandler>(detector, "DeviceRemoved");
            // A path that is not the root of the StartupPath drive leaves Cubo open, even when it
            // sits on the same drive.
            retirada(detector, new DriveDetectorEventArgs { Drive = Path.Combine(Path.GetTempPath(), "otra") });
            Assert.False(cubo.IsDisposed);

            // The drive root of StartupPath, in the form DirectoryInfo.Root.ToString gives, closes
            // Cubo.
            retirada(detector, new DriveDetectorEventArgs { Drive = new DirectoryInfo(Application.StartupPath).Root.ToString() });
            Assert.True(cubo.IsDisposed);
        }
    }
}
