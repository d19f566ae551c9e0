using System;
using System.Windows.Forms;

namespace Cubo
{
    /// <summary>
    /// Pantalla de inicio: muestra la imagen del programa y se cierra sola, para que
    /// Program.Main siga con el panel.
    /// </summary>
    public partial class Intro : Form
    {
        public Intro()
        {
            InitializeComponent();
        }

        private void Intro_Load(object sender, EventArgs e)
        {
            Tiempo.Start();
        }

        private void Tiempo_Tick(object sender, EventArgs e)
        {
            Tiempo.Stop();
            this.Close();
        }
    }
}
