namespace Cubo
{
    partial class ControlSincs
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
            this.BtnEjecutar = new System.Windows.Forms.Button();
            this.CarpetaPC = new System.Windows.Forms.Label();
            this.CarpetaUSB = new System.Windows.Forms.Label();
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
            this.Boton.Image = global::Cubo.Properties.Resources.Gnome_Folder_Remote_32;
            this.Boton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Boton.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Boton.Size = new System.Drawing.Size(330, 45);
            this.Boton.TabStop = false;
            this.Boton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.Boton.UseVisualStyleBackColor = false;
            this.Boton.Click += new System.EventHandler(this.Boton_Click);
            // 
            // BtnEjecutar
            // 
            this.BtnEjecutar.AccessibleName = "1";
            this.BtnEjecutar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnEjecutar.Dock = System.Windows.Forms.DockStyle.Right;
            this.BtnEjecutar.FlatAppearance.BorderSize = 0;
            this.BtnEjecutar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnEjecutar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnEjecutar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnEjecutar.Image = global::Cubo.Properties.Resources.Gnome_View_Refresh_32;
            this.BtnEjecutar.Size = new System.Drawing.Size(50, 50);
            this.BtnEjecutar.TabStop = false;
            this.BtnEjecutar.Visible = false;
            this.BtnEjecutar.Click += new System.EventHandler(this.BtnEjecutar_Click);
            this.BtnEjecutar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnEjecutar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnEjecutar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnEjecutar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // CarpetaPC
            // 
            this.CarpetaPC.AutoEllipsis = true;
            this.CarpetaPC.BackColor = System.Drawing.Color.Transparent;
            this.CarpetaPC.Dock = System.Windows.Forms.DockStyle.Top;
            this.CarpetaPC.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.CarpetaPC.Size = new System.Drawing.Size(280, 25);
            this.CarpetaPC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // CarpetaUSB
            // 
            this.CarpetaUSB.AutoEllipsis = true;
            this.CarpetaUSB.BackColor = System.Drawing.Color.Transparent;
            this.CarpetaUSB.Dock = System.Windows.Forms.DockStyle.Top;
            this.CarpetaUSB.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.CarpetaUSB.Size = new System.Drawing.Size(280, 25);
            this.CarpetaUSB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ControlSincs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.BackgroundImage = global::Cubo.Properties.Resources.bgsinc;
            this.Controls.Add(this.CarpetaUSB);
            this.Controls.Add(this.CarpetaPC);
            this.Controls.Add(this.BtnEjecutar);
            this.Controls.Add(this.Boton);
            this.DoubleBuffered = true;
            this.Name = "ControlSincs";
            this.Size = new System.Drawing.Size(330, 95);
            this.Enter += new System.EventHandler(this.Boton_Click);
            this.Leave += new System.EventHandler(this.ControlSincs_Leave);
            this.ResumeLayout(false);
        }

        #endregion

        public System.Windows.Forms.Button Boton;
        private System.Windows.Forms.Button BtnEjecutar;
        public System.Windows.Forms.Label CarpetaPC;
        public System.Windows.Forms.Label CarpetaUSB;
    }
}
