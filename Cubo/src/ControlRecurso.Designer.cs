namespace Cubo
{
    partial class ControlRecurso
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.Boton = new System.Windows.Forms.Button();
            this.BtnEjecutar = new System.Windows.Forms.Button();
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
            this.Boton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Boton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Boton.Location = new System.Drawing.Point(0, 0);
            this.Boton.Name = "Boton";
            this.Boton.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Boton.Size = new System.Drawing.Size(330, 45);
            this.Boton.TabIndex = 4;
            this.Boton.TabStop = false;
            this.Boton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.Boton.UseVisualStyleBackColor = false;
            this.Boton.Click += new System.EventHandler(this.Boton_Click);
            // 
            // BtnEjecutar
            // 
            this.BtnEjecutar.AccessibleName = "1";
            this.BtnEjecutar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.BtnEjecutar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnEjecutar.Dock = System.Windows.Forms.DockStyle.Right;
            this.BtnEjecutar.FlatAppearance.BorderSize = 0;
            this.BtnEjecutar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnEjecutar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnEjecutar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnEjecutar.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.BtnEjecutar.ForeColor = System.Drawing.Color.White;
            this.BtnEjecutar.Image = global::Cubo.Properties.Resources.Gnome_Go_Next_32;
            this.BtnEjecutar.Location = new System.Drawing.Point(280, 45);
            this.BtnEjecutar.Name = "BtnEjecutar";
            this.BtnEjecutar.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.BtnEjecutar.Size = new System.Drawing.Size(50, 50);
            this.BtnEjecutar.TabIndex = 5;
            this.BtnEjecutar.TabStop = false;
            this.BtnEjecutar.UseVisualStyleBackColor = true;
            this.BtnEjecutar.Visible = false;
            this.BtnEjecutar.Click += new System.EventHandler(this.BtnEjecutar_Click);
            this.BtnEjecutar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnEjecutar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnEjecutar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnEjecutar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // Descripcion
            // 
            this.Descripcion.AutoEllipsis = true;
            this.Descripcion.BackColor = System.Drawing.Color.Transparent;
            this.Descripcion.Dock = System.Windows.Forms.DockStyle.Top;
            this.Descripcion.Location = new System.Drawing.Point(0, 45);
            this.Descripcion.Margin = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Descripcion.Name = "Descripcion";
            this.Descripcion.Padding = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.Descripcion.Size = new System.Drawing.Size(280, 45);
            this.Descripcion.TabIndex = 8;
            this.Descripcion.Text = "Descripcion del recurso actual";
            this.Descripcion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ControlRecurso
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.BackgroundImage = global::Cubo.Properties.Resources.bgrecu;
            this.Controls.Add(this.Descripcion);
            this.Controls.Add(this.BtnEjecutar);
            this.Controls.Add(this.Boton);
            this.DoubleBuffered = true;
            this.Name = "ControlRecurso";
            this.Size = new System.Drawing.Size(330, 95);
            this.Load += new System.EventHandler(this.ControlRecurso_Load);
            this.Enter += new System.EventHandler(this.Boton_Click);
            this.Leave += new System.EventHandler(this.ControlRecurso_MouseLeave);
            this.ResumeLayout(false);

        }

        #endregion
        public System.Windows.Forms.Button Boton;
        private System.Windows.Forms.Button BtnEjecutar;
        public System.Windows.Forms.Label Descripcion;
    }
}
