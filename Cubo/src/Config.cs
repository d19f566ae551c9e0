using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Cubo
{
    /// <summary>
    /// Preferencias del usuario, guardadas en el Autorun.inf de la raiz de la unidad que tiene
    /// Cubo.exe: el titulo en la linea 4 (tras "=") y el aviso de notas en el ultimo caracter de
    /// la linea 11, como los lee Cubo_Load.
    /// </summary>
    public partial class Config : Form
    {
        /// <summary>
        /// Autorun.inf que se escribe cuando no hay ninguno; tambien completa uno con menos de 12
        /// lineas.
        /// </summary>
        private static readonly string[] Plantilla = {
            "[autorun]",
            "open=Cubo.exe",
            "icon=Cubo.exe",
            "label=Cubo",
            "action=Abrir Cubo",
            "shell\\cubo=Abrir Cubo",
            "shell\\cubo\\command=Cubo.exe",
            "shell=cubo",
            "UseAutoPlay=1",
            "[Cubo]",
            "avisos=0",
            "carpeta=Cubix" };

        public Config()
        {
            InitializeComponent();
            // Replaces the black background set in the designer.
            this.BackColor = Cubo.Fondo;
        }

        private string Autorun()
        {
            var f = new FileInfo(Application.StartupPath + "\\Cubo.exe");
            return f.Directory.Root.ToString() + "Autorun.inf";
        }

        private void Config_Load(object sender, EventArgs e)
        {
            // Sin Autorun.inf quedan el titulo vacio y el aviso apagado.
            try
            {
                var lineas = File.ReadAllLines(Autorun());
                TxtTitulo.Text = lineas[3].Substring(lineas[3].IndexOf("=") + 1);
                ChkAvisos.Checked = lineas[10][lineas[10].Length - 1] == '1';
            }
            catch
            {
            }
        }

        private void Guardar()
        {
            var autorun = Autorun();
            var lineas = new List<string>(File.Exists(autorun) ? File.ReadAllLines(autorun) : new string[0]);
            for (var i = lineas.Count; i < Plantilla.Length; i++)
                lineas.Add(Plantilla[i]);
            lineas[3] = lineas[3].Substring(0, lineas[3].IndexOf("=") + 1) + TxtTitulo.Text;
            lineas[10] = lineas[10].Substring(0, Math.Max(lineas[10].Length - 1, 0)) + (ChkAvisos.Checked ? "1" : "0");
            // OpenOrCreate, not Create, so an existing hidden Autorun.inf can be rewritten.
            var datos = new FileStream(autorun, FileMode.OpenOrCreate, FileAccess.Write);
            datos.SetLength(0);
            var escribir = new StreamWriter(datos);
            foreach (var linea in lineas)
                escribir.WriteLine(linea);
            escribir.Close();
            datos.Close();
        }

        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            // Three passes, each on a fresh copy of the current image, compound the tint.
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            Bitmap m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
            m = new Bitmap(b.Image);
            b.Image = c.CambiarColor(m);
        }

        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            // AccessibleName holds the button code: 1 save.
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    b.Image = global::Cubo.Properties.Resources.Dialog_Apply_32;
                    break;
                default:
                    break;
            }
        }

        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            EfectosImagen.EfectosImagen c = new EfectosImagen.EfectosImagen();
            Button b = (Button)sender;
            Bitmap m = new Bitmap(b.Image);
            b.Image = c.Opacidad(m);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // Swaps the faded press image back for the original.
            Btn_MouseLeave(sender, e);
        }

        private void Btn_Click(object sender, EventArgs e)
        {
            Button b = (Button)sender;
            switch (Convert.ToInt32(b.AccessibleName))
            {
                case 1:
                    try
                    {
                        Guardar();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("No se pudieron guardar las preferencias.\n\n" + ex.Message, "Aviso",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    break;
                default:
                    break;
            }
            this.Focus();
        }

        private void Config_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancelling and hiding keeps this instance for the next time it is shown.
            e.Cancel = true;
            this.Hide();
        }
    }
}
