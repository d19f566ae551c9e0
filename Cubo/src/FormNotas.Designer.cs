namespace Cubo
{
    partial class FormNotas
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
            this.BtnVista = new System.Windows.Forms.Button();
            this.BtnAñadir = new System.Windows.Forms.Button();
            this.BtnModificar = new System.Windows.Forms.Button();
            this.BtnBorrar = new System.Windows.Forms.Button();
            this.ToolInfo = new System.Windows.Forms.ToolTip(this.components);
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
            this.Contenedor.Panel1.AutoScroll = true;
            this.Contenedor.Panel1.BackColor = System.Drawing.Color.Transparent;
            this.Contenedor.Panel1.BackgroundImage = global::Cubo.Properties.Resources.bgestreyas4;
            this.Contenedor.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            // 
            // Contenedor.Panel2
            // 
            this.Contenedor.Panel2.BackColor = System.Drawing.Color.Transparent;
            this.Contenedor.Panel2.BackgroundImage = global::Cubo.Properties.Resources.bg_menu;
            this.Contenedor.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.Contenedor.Panel2.Controls.Add(this.BtnVista);
            this.Contenedor.Panel2.Controls.Add(this.BtnAñadir);
            this.Contenedor.Panel2.Controls.Add(this.BtnModificar);
            this.Contenedor.Panel2.Controls.Add(this.BtnBorrar);
            this.Contenedor.Size = new System.Drawing.Size(340, 364);
            this.Contenedor.SplitterDistance = 334;
            this.Contenedor.SplitterWidth = 1;
            this.Contenedor.TabIndex = 1;
            // 
            // BtnVista
            // 
            this.BtnVista.AccessibleName = "4";
            this.BtnVista.BackColor = System.Drawing.Color.Transparent;
            this.BtnVista.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnVista.Dock = System.Windows.Forms.DockStyle.Right;
            this.BtnVista.FlatAppearance.BorderSize = 0;
            this.BtnVista.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnVista.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnVista.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnVista.Image = global::Cubo.Properties.Resources.Glade_3_32;
            this.BtnVista.Location = new System.Drawing.Point(300, 0);
            this.BtnVista.Name = "BtnVista";
            this.BtnVista.Size = new System.Drawing.Size(40, 29);
            this.BtnVista.TabIndex = 5;
            this.BtnVista.TabStop = false;
            this.BtnVista.UseVisualStyleBackColor = false;
            this.BtnVista.Click += new System.EventHandler(this.BtnVista_Click);
            this.BtnVista.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnVista.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnVista.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnVista.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnAñadir
            // 
            this.BtnAñadir.AccessibleName = "1";
            this.BtnAñadir.BackColor = System.Drawing.Color.Transparent;
            this.BtnAñadir.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnAñadir.Dock = System.Windows.Forms.DockStyle.Left;
            this.BtnAñadir.FlatAppearance.BorderSize = 0;
            this.BtnAñadir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnAñadir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnAñadir.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnAñadir.Image = global::Cubo.Properties.Resources.Gnome_Document_New_32;
            this.BtnAñadir.Location = new System.Drawing.Point(80, 0);
            this.BtnAñadir.Name = "BtnAñadir";
            this.BtnAñadir.Size = new System.Drawing.Size(40, 29);
            this.BtnAñadir.TabIndex = 4;
            this.BtnAñadir.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnAñadir, "Añadir");
            this.BtnAñadir.UseVisualStyleBackColor = false;
            this.BtnAñadir.Click += new System.EventHandler(this.Btn_Click);
            this.BtnAñadir.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnAñadir.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnAñadir.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnAñadir.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnModificar
            // 
            this.BtnModificar.AccessibleName = "2";
            this.BtnModificar.BackColor = System.Drawing.Color.Transparent;
            this.BtnModificar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnModificar.Dock = System.Windows.Forms.DockStyle.Left;
            this.BtnModificar.FlatAppearance.BorderSize = 0;
            this.BtnModificar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnModificar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnModificar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnModificar.Image = global::Cubo.Properties.Resources.Gnome_Edit_Select_All_32;
            this.BtnModificar.Location = new System.Drawing.Point(40, 0);
            this.BtnModificar.Name = "BtnModificar";
            this.BtnModificar.Size = new System.Drawing.Size(40, 29);
            this.BtnModificar.TabIndex = 3;
            this.BtnModificar.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnModificar, "Editar");
            this.BtnModificar.UseVisualStyleBackColor = false;
            this.BtnModificar.Click += new System.EventHandler(this.Btn_Click);
            this.BtnModificar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnModificar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnModificar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnModificar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnBorrar
            // 
            this.BtnBorrar.AccessibleName = "3";
            this.BtnBorrar.BackColor = System.Drawing.Color.Transparent;
            this.BtnBorrar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnBorrar.Dock = System.Windows.Forms.DockStyle.Left;
            this.BtnBorrar.FlatAppearance.BorderSize = 0;
            this.BtnBorrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnBorrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnBorrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnBorrar.Image = global::Cubo.Properties.Resources.Gnome_User_Trash_Full_32;
            this.BtnBorrar.Location = new System.Drawing.Point(0, 0);
            this.BtnBorrar.Name = "BtnBorrar";
            this.BtnBorrar.Size = new System.Drawing.Size(40, 29);
            this.BtnBorrar.TabIndex = 2;
            this.BtnBorrar.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnBorrar, "Borrar");
            this.BtnBorrar.UseVisualStyleBackColor = false;
            this.BtnBorrar.Click += new System.EventHandler(this.Btn_Click);
            this.BtnBorrar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnBorrar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnBorrar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnBorrar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // FormNotas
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
            this.Name = "FormNotas";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.TopMost = true;
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormNotas_FormClosing);
            this.Load += new System.EventHandler(this.FormNotas_Load);
            this.Contenedor.Panel2.ResumeLayout(false);
            this.Contenedor.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.SplitContainer Contenedor;
        private System.Windows.Forms.Button BtnVista;
        private System.Windows.Forms.Button BtnAñadir;
        private System.Windows.Forms.Button BtnModificar;
        private System.Windows.Forms.Button BtnBorrar;
        private System.Windows.Forms.ToolTip ToolInfo;



    }
}
