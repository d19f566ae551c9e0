namespace Cubo
{
    partial class ControlNotas
    {
        /// <summary>
        /// Variable del diseñador requerida.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Limpiar los recursos que se estén utilizando.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Código generado por el Diseñador de componentes

        private void InitializeComponent()
        {
            this.Boton = new System.Windows.Forms.Button();
            this.Fecha = new System.Windows.Forms.Label();
            this.Descripcion = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // Boton
            // 
            this.Boton.BackColor = System.Drawing.Color.Transparent;
            this.Boton.Dock = System.Windows.Forms.DockStyle.Top;
            this.Boton.FlatAppearance.BorderSize = 0;
            this.Boton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.Boton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.Boton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.Boton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.Boton.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Boton.Size = new System.Drawing.Size(330, 30);
            this.Boton.TabStop = false;
            this.Boton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Boton.UseVisualStyleBackColor = false;
            // 
            // Fecha
            // 
            this.Fecha.BackColor = System.Drawing.Color.Transparent;
            this.Fecha.Dock = System.Windows.Forms.DockStyle.Top;
            this.Fecha.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Fecha.Size = new System.Drawing.Size(330, 18);
            this.Fecha.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Descripcion
            // 
            this.Descripcion.AutoEllipsis = true;
            this.Descripcion.BackColor = System.Drawing.Color.Transparent;
            this.Descripcion.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Descripcion.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            // 
            // ControlNotas
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.BackgroundImage = global::Cubo.Properties.Resources.bgnota;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.Controls.Add(this.Descripcion);
            this.Controls.Add(this.Fecha);
            this.Controls.Add(this.Boton);
            this.DoubleBuffered = true;
            this.Name = "ControlNotas";
            this.Size = new System.Drawing.Size(330, 85);
            this.ResumeLayout(false);
        }

        #endregion

        public System.Windows.Forms.Button Boton;
        public System.Windows.Forms.Label Fecha;
        public System.Windows.Forms.Label Descripcion;
    }
}
