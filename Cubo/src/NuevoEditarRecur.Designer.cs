namespace Cubo
{
    partial class NuevoEditarRecur
    {
        /// <summary>
        /// Variable del diseñador requerida.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Limpiar los recursos que se estén utilizando.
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

        #region Código generado por el Diseñador de Windows Forms

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NuevoEditarRecur));
            this.TbDescripcionRecur = new System.Windows.Forms.TextBox();
            this.TbRutaRecur = new System.Windows.Forms.TextBox();
            this.TbNombreRecur = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.BtnArchivoRecur = new System.Windows.Forms.Button();
            this.OpenFolder = new System.Windows.Forms.FolderBrowserDialog();
            this.OpenFile = new System.Windows.Forms.OpenFileDialog();
            this.Error = new System.Windows.Forms.ErrorProvider(this.components);
            this.BtnGuardar = new System.Windows.Forms.Button();
            this.BtnCancelar = new System.Windows.Forms.Button();
            this.PbIcono = new System.Windows.Forms.PictureBox();
            this.BtnCarpetaRecur = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.Error)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PbIcono)).BeginInit();
            this.SuspendLayout();
            // 
            // TbDescripcionRecur
            // 
            this.TbDescripcionRecur.Location = new System.Drawing.Point(87, 133);
            this.TbDescripcionRecur.MaxLength = 255;
            this.TbDescripcionRecur.Multiline = true;
            this.TbDescripcionRecur.Name = "TbDescripcionRecur";
            this.TbDescripcionRecur.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.TbDescripcionRecur.Size = new System.Drawing.Size(190, 56);
            this.TbDescripcionRecur.TabIndex = 28;
            // 
            // TbRutaRecur
            // 
            this.TbRutaRecur.Enabled = false;
            this.TbRutaRecur.Location = new System.Drawing.Point(87, 100);
            this.TbRutaRecur.Name = "TbRutaRecur";
            this.TbRutaRecur.Size = new System.Drawing.Size(105, 20);
            this.TbRutaRecur.TabIndex = 27;
            // 
            // TbNombreRecur
            // 
            this.TbNombreRecur.Location = new System.Drawing.Point(87, 66);
            this.TbNombreRecur.MaxLength = 50;
            this.TbNombreRecur.Name = "TbNombreRecur";
            this.TbNombreRecur.Size = new System.Drawing.Size(190, 20);
            this.TbNombreRecur.TabIndex = 26;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(18, 136);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(63, 13);
            this.label3.TabIndex = 25;
            this.label3.Text = "Descripción";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(18, 103);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(30, 13);
            this.label2.TabIndex = 24;
            this.label2.Text = "Ruta";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(18, 69);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(44, 13);
            this.label1.TabIndex = 23;
            this.label1.Text = "Nombre";
            // 
            // BtnArchivoRecur
            // 
            this.BtnArchivoRecur.AccessibleName = "3";
            this.BtnArchivoRecur.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.BtnArchivoRecur.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnArchivoRecur.FlatAppearance.BorderSize = 0;
            this.BtnArchivoRecur.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            this.BtnArchivoRecur.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnArchivoRecur.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnArchivoRecur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnArchivoRecur.Image = global::Cubo.Properties.Resources.Gnome_Edit_Find_32;
            this.BtnArchivoRecur.Location = new System.Drawing.Point(210, 92);
            this.BtnArchivoRecur.Name = "BtnArchivoRecur";
            this.BtnArchivoRecur.Size = new System.Drawing.Size(35, 35);
            this.BtnArchivoRecur.TabIndex = 33;
            this.BtnArchivoRecur.TabStop = false;
            this.BtnArchivoRecur.UseVisualStyleBackColor = true;
            this.BtnArchivoRecur.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnArchivoRecur.Click += new System.EventHandler(this.BtnArchivoRecur_Click);
            this.BtnArchivoRecur.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnArchivoRecur.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            this.BtnArchivoRecur.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            // 
            // OpenFolder
            // 
            this.OpenFolder.Description = "Seleccione la carpeta que desea añadir como recurso.";
            // 
            // OpenFile
            // 
            this.OpenFile.Filter = "Todos los archivos|*.*";
            this.OpenFile.Title = "Selecione un recurso";
            // 
            // Error
            // 
            this.Error.BlinkRate = 500;
            this.Error.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.Error.ContainerControl = this;
            this.Error.Icon = ((System.Drawing.Icon)(resources.GetObject("Error.Icon")));
            // 
            // BtnGuardar
            // 
            this.BtnGuardar.AccessibleName = "2";
            this.BtnGuardar.BackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnGuardar.FlatAppearance.BorderSize = 0;
            this.BtnGuardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnGuardar.Image = global::Cubo.Properties.Resources.Gnome_Emblem_Default_32;
            this.BtnGuardar.Location = new System.Drawing.Point(253, 195);
            this.BtnGuardar.Name = "BtnGuardar";
            this.BtnGuardar.Size = new System.Drawing.Size(40, 40);
            this.BtnGuardar.TabIndex = 31;
            this.BtnGuardar.TabStop = false;
            this.BtnGuardar.UseVisualStyleBackColor = false;
            this.BtnGuardar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnGuardar.Click += new System.EventHandler(this.BtnGuardar_Click);
            this.BtnGuardar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnGuardar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            this.BtnGuardar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            // 
            // BtnCancelar
            // 
            this.BtnCancelar.AccessibleName = "1";
            this.BtnCancelar.BackColor = System.Drawing.Color.Transparent;
            this.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancelar.FlatAppearance.BorderSize = 0;
            this.BtnCancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnCancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnCancelar.Image = global::Cubo.Properties.Resources.Gnome_Process_Stop_32;
            this.BtnCancelar.Location = new System.Drawing.Point(207, 195);
            this.BtnCancelar.Name = "BtnCancelar";
            this.BtnCancelar.Size = new System.Drawing.Size(40, 40);
            this.BtnCancelar.TabIndex = 32;
            this.BtnCancelar.TabStop = false;
            this.BtnCancelar.UseVisualStyleBackColor = false;
            this.BtnCancelar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnCancelar.Click += new System.EventHandler(this.BtnCancelar_Click);
            this.BtnCancelar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnCancelar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            this.BtnCancelar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            // 
            // PbIcono
            // 
            this.PbIcono.Enabled = false;
            this.PbIcono.Location = new System.Drawing.Point(23, 168);
            this.PbIcono.Name = "PbIcono";
            this.PbIcono.Size = new System.Drawing.Size(50, 50);
            this.PbIcono.TabIndex = 35;
            this.PbIcono.TabStop = false;
            // 
            // BtnCarpetaRecur
            // 
            this.BtnCarpetaRecur.AccessibleName = "4";
            this.BtnCarpetaRecur.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.BtnCarpetaRecur.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnCarpetaRecur.FlatAppearance.BorderSize = 0;
            this.BtnCarpetaRecur.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent;
            this.BtnCarpetaRecur.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.BtnCarpetaRecur.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.BtnCarpetaRecur.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnCarpetaRecur.Image = global::Cubo.Properties.Resources.Gnome_Folder_Saved_Search_32;
            this.BtnCarpetaRecur.Location = new System.Drawing.Point(251, 92);
            this.BtnCarpetaRecur.Name = "BtnCarpetaRecur";
            this.BtnCarpetaRecur.Size = new System.Drawing.Size(35, 35);
            this.BtnCarpetaRecur.TabIndex = 34;
            this.BtnCarpetaRecur.TabStop = false;
            this.BtnCarpetaRecur.UseVisualStyleBackColor = true;
            this.BtnCarpetaRecur.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnCarpetaRecur.Click += new System.EventHandler(this.BtnCarpetaRecur_Click);
            this.BtnCarpetaRecur.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnCarpetaRecur.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            this.BtnCarpetaRecur.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            // 
            // NuevoEditarRecur
            // 
            this.AcceptButton = this.BtnGuardar;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(225)))));
            this.CancelButton = this.BtnCancelar;
            this.ClientSize = new System.Drawing.Size(305, 240);
            this.Controls.Add(this.PbIcono);
            this.Controls.Add(this.BtnArchivoRecur);
            this.Controls.Add(this.TbNombreRecur);
            this.Controls.Add(this.BtnGuardar);
            this.Controls.Add(this.BtnCarpetaRecur);
            this.Controls.Add(this.BtnCancelar);
            this.Controls.Add(this.TbRutaRecur);
            this.Controls.Add(this.TbDescripcionRecur);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Location = new System.Drawing.Point(0, 0);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(305, 240);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(305, 240);
            this.Name = "NuevoEditarRecur";
            this.Shadow = false;
            this.Load += new System.EventHandler(this.NuevoEditarRecur_Load);
            ((System.ComponentModel.ISupportInitialize)(this.Error)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PbIcono)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TextBox TbDescripcionRecur;
        private System.Windows.Forms.TextBox TbRutaRecur;
        private System.Windows.Forms.TextBox TbNombreRecur;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button BtnGuardar;
        private System.Windows.Forms.Button BtnCancelar;
        private System.Windows.Forms.Button BtnArchivoRecur;
        private System.Windows.Forms.Button BtnCarpetaRecur;
        private System.Windows.Forms.PictureBox PbIcono;
        private System.Windows.Forms.FolderBrowserDialog OpenFolder;
        private System.Windows.Forms.OpenFileDialog OpenFile;
        private System.Windows.Forms.ErrorProvider Error;
    }
}
