namespace Cubo
{
    partial class Config
    {
        /// <summary>
        /// Variable del diseñador requerida.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Limpiar los recursos que se estén usando.
        /// </summary>
        /// <param name="disposing">true si los recursos administrados se deben eliminar; false en caso contrario.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Código generado por el Diseñador de componentes

        /// <summary>
        /// Método necesario para admitir el Diseñador. No se puede modificar
        /// el contenido de este método con el editor de código.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Contenedor = new System.Windows.Forms.SplitContainer();
            this.LblTitulo = new System.Windows.Forms.Label();
            this.TxtTitulo = new System.Windows.Forms.TextBox();
            this.ChkAvisos = new System.Windows.Forms.CheckBox();
            this.BtnGuardar = new System.Windows.Forms.Button();
            this.ToolInfo = new System.Windows.Forms.ToolTip(this.components);
            this.Contenedor.Panel1.SuspendLayout();
            this.Contenedor.Panel2.SuspendLayout();
            this.Contenedor.SuspendLayout();
            this.SuspendLayout();
            // 
            // Contenedor
            // 
            this.Contenedor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Contenedor.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.Contenedor.IsSplitterFixed = true;
            this.Contenedor.Location = new System.Drawing.Point(0, 0);
            this.Contenedor.Name = "Contenedor";
            this.Contenedor.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // Contenedor.Panel1
            // 
            this.Contenedor.Panel1.BackColor = System.Drawing.Color.Transparent;
            this.Contenedor.Panel1.BackgroundImage = global::Cubo.Properties.Resources.bgconfig;
            this.Contenedor.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.Contenedor.Panel1.Controls.Add(this.LblTitulo);
            this.Contenedor.Panel1.Controls.Add(this.TxtTitulo);
            this.Contenedor.Panel1.Controls.Add(this.ChkAvisos);
            // 
            // Contenedor.Panel2
            // 
            this.Contenedor.Panel2.BackColor = System.Drawing.Color.Transparent;
            this.Contenedor.Panel2.BackgroundImage = global::Cubo.Properties.Resources.bg_menu;
            this.Contenedor.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.Contenedor.Panel2.Controls.Add(this.BtnGuardar);
            this.Contenedor.Size = new System.Drawing.Size(340, 364);
            this.Contenedor.SplitterDistance = 334;
            this.Contenedor.SplitterWidth = 1;
            this.Contenedor.TabIndex = 1;
            // 
            // LblTitulo
            // 
            this.LblTitulo.AutoSize = true;
            this.LblTitulo.BackColor = System.Drawing.Color.Transparent;
            this.LblTitulo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LblTitulo.Location = new System.Drawing.Point(20, 30);
            this.LblTitulo.Name = "LblTitulo";
            this.LblTitulo.Size = new System.Drawing.Size(96, 13);
            this.LblTitulo.TabIndex = 0;
            this.LblTitulo.Text = "Título del Cubo";
            // 
            // TxtTitulo
            // 
            this.TxtTitulo.Location = new System.Drawing.Point(20, 50);
            this.TxtTitulo.Name = "TxtTitulo";
            this.TxtTitulo.Size = new System.Drawing.Size(300, 20);
            this.TxtTitulo.TabIndex = 1;
            this.ToolInfo.SetToolTip(this.TxtTitulo, "Se ve en la cabecera del panel");
            // 
            // ChkAvisos
            // 
            this.ChkAvisos.BackColor = System.Drawing.Color.Transparent;
            this.ChkAvisos.Location = new System.Drawing.Point(20, 90);
            this.ChkAvisos.Name = "ChkAvisos";
            this.ChkAvisos.Size = new System.Drawing.Size(300, 24);
            this.ChkAvisos.TabIndex = 2;
            this.ChkAvisos.Text = "Avisar al iniciar de las notas de hoy y mañana";
            this.ChkAvisos.UseVisualStyleBackColor = false;
            // 
            // BtnGuardar
            // 
            this.BtnGuardar.AccessibleName = "1";
            this.BtnGuardar.BackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnGuardar.Dock = System.Windows.Forms.DockStyle.Left;
            this.BtnGuardar.FlatAppearance.BorderSize = 0;
            this.BtnGuardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnGuardar.Image = global::Cubo.Properties.Resources.Dialog_Apply_32;
            this.BtnGuardar.Location = new System.Drawing.Point(0, 0);
            this.BtnGuardar.Name = "BtnGuardar";
            this.BtnGuardar.Size = new System.Drawing.Size(40, 29);
            this.BtnGuardar.TabIndex = 3;
            this.BtnGuardar.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnGuardar, "Guardar");
            this.BtnGuardar.UseVisualStyleBackColor = false;
            this.BtnGuardar.Click += new System.EventHandler(this.Btn_Click);
            this.BtnGuardar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnGuardar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnGuardar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnGuardar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // Config
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Black;
            this.ClientSize = new System.Drawing.Size(340, 364);
            this.Controls.Add(this.Contenedor);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Location = new System.Drawing.Point(1, 1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Config";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.TopMost = true;
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Config_FormClosing);
            this.Load += new System.EventHandler(this.Config_Load);
            this.Contenedor.Panel1.ResumeLayout(false);
            this.Contenedor.Panel1.PerformLayout();
            this.Contenedor.Panel2.ResumeLayout(false);
            this.Contenedor.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.SplitContainer Contenedor;
        private System.Windows.Forms.Label LblTitulo;
        private System.Windows.Forms.TextBox TxtTitulo;
        private System.Windows.Forms.CheckBox ChkAvisos;
        private System.Windows.Forms.Button BtnGuardar;
        private System.Windows.Forms.ToolTip ToolInfo;
    }
}
