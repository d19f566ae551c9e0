namespace Cubo
{
    partial class NuevoEditarSinc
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

        #region Código generado por el Diseñador de Windows Forms

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.TbNombreSinc = new System.Windows.Forms.TextBox();
            this.TbCarpetaPC = new System.Windows.Forms.TextBox();
            this.TbCarpetaUSB = new System.Windows.Forms.TextBox();
            this.CbModo = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.BtnCarpetaPC = new System.Windows.Forms.Button();
            this.BtnCarpetaUSB = new System.Windows.Forms.Button();
            this.BtnGuardar = new System.Windows.Forms.Button();
            this.BtnCancelar = new System.Windows.Forms.Button();
            this.OpenFolder = new System.Windows.Forms.FolderBrowserDialog();
            this.Error = new System.Windows.Forms.ErrorProvider(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.Error)).BeginInit();
            this.SuspendLayout();
            // 
            // TbNombreSinc
            // 
            this.TbNombreSinc.MaxLength = 50;
            this.TbNombreSinc.Location = new System.Drawing.Point(95, 66);
            this.TbNombreSinc.Size = new System.Drawing.Size(182, 20);
            // 
            // TbCarpetaPC
            // 
            this.TbCarpetaPC.Enabled = false;
            this.TbCarpetaPC.Location = new System.Drawing.Point(95, 100);
            this.TbCarpetaPC.Size = new System.Drawing.Size(135, 20);
            // 
            // TbCarpetaUSB
            // 
            this.TbCarpetaUSB.Enabled = false;
            this.TbCarpetaUSB.Location = new System.Drawing.Point(95, 134);
            this.TbCarpetaUSB.Size = new System.Drawing.Size(135, 20);
            // 
            // CbModo
            // 
            this.CbModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CbModo.Items.AddRange(new object[] { "Actualizar", "USB -> PC", "PC -> USB", "Manual" });
            this.CbModo.Location = new System.Drawing.Point(95, 168);
            this.CbModo.Size = new System.Drawing.Size(110, 21);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(18, 69);
            this.label1.Text = "Nombre";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(18, 103);
            this.label2.Text = "Carpeta PC";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(18, 137);
            this.label3.Text = "Carpeta USB";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(18, 171);
            this.label4.Text = "Modo";
            // 
            // BtnCarpetaPC
            // 
            this.BtnCarpetaPC.AccessibleName = "3";
            this.BtnCarpetaPC.BackColor = System.Drawing.Color.Transparent;
            this.BtnCarpetaPC.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnCarpetaPC.FlatAppearance.BorderSize = 0;
            this.BtnCarpetaPC.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnCarpetaPC.Image = global::Cubo.Properties.Resources.Gnome_Folder_Saved_Search_32;
            this.BtnCarpetaPC.Location = new System.Drawing.Point(251, 92);
            this.BtnCarpetaPC.Size = new System.Drawing.Size(35, 35);
            this.BtnCarpetaPC.TabStop = false;
            this.BtnCarpetaPC.Click += new System.EventHandler(this.BtnCarpetaPC_Click);
            this.BtnCarpetaPC.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnCarpetaPC.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnCarpetaPC.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnCarpetaPC.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnCarpetaUSB
            // 
            this.BtnCarpetaUSB.AccessibleName = "4";
            this.BtnCarpetaUSB.BackColor = System.Drawing.Color.Transparent;
            this.BtnCarpetaUSB.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnCarpetaUSB.FlatAppearance.BorderSize = 0;
            this.BtnCarpetaUSB.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnCarpetaUSB.Image = global::Cubo.Properties.Resources.Gnome_Folder_Remote_32;
            this.BtnCarpetaUSB.Location = new System.Drawing.Point(251, 126);
            this.BtnCarpetaUSB.Size = new System.Drawing.Size(35, 35);
            this.BtnCarpetaUSB.TabStop = false;
            this.BtnCarpetaUSB.Click += new System.EventHandler(this.BtnCarpetaUSB_Click);
            this.BtnCarpetaUSB.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnCarpetaUSB.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnCarpetaUSB.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnCarpetaUSB.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnGuardar
            // 
            this.BtnGuardar.AccessibleName = "2";
            this.BtnGuardar.BackColor = System.Drawing.Color.Transparent;
            this.BtnGuardar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnGuardar.FlatAppearance.BorderSize = 0;
            this.BtnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnGuardar.Image = global::Cubo.Properties.Resources.Gnome_Emblem_Default_32;
            this.BtnGuardar.Location = new System.Drawing.Point(253, 195);
            this.BtnGuardar.Size = new System.Drawing.Size(40, 40);
            this.BtnGuardar.TabStop = false;
            this.BtnGuardar.Click += new System.EventHandler(this.BtnGuardar_Click);
            this.BtnGuardar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnGuardar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnGuardar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnGuardar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnCancelar
            // 
            this.BtnCancelar.AccessibleName = "1";
            this.BtnCancelar.BackColor = System.Drawing.Color.Transparent;
            this.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.BtnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancelar.FlatAppearance.BorderSize = 0;
            this.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnCancelar.Image = global::Cubo.Properties.Resources.Gnome_Process_Stop_32;
            this.BtnCancelar.Location = new System.Drawing.Point(207, 195);
            this.BtnCancelar.Size = new System.Drawing.Size(40, 40);
            this.BtnCancelar.TabStop = false;
            this.BtnCancelar.Click += new System.EventHandler(this.BtnCancelar_Click);
            this.BtnCancelar.MouseEnter += new System.EventHandler(this.Btn_MouseEnter);
            this.BtnCancelar.MouseLeave += new System.EventHandler(this.Btn_MouseLeave);
            this.BtnCancelar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseDown);
            this.BtnCancelar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Btn_MouseUp);
            // 
            // OpenFolder
            // 
            this.OpenFolder.Description = "Seleccione la carpeta que desea sincronizar.";
            // 
            // Error
            // 
            this.Error.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.Error.ContainerControl = this;
            // 
            // NuevoEditarSinc
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AcceptButton = this.BtnGuardar;
            this.BackColor = System.Drawing.Color.FromArgb(255, 255, 225);
            this.CancelButton = this.BtnCancelar;
            this.ClientSize = new System.Drawing.Size(305, 240);
            this.Controls.Add(this.TbNombreSinc);
            this.Controls.Add(this.TbCarpetaPC);
            this.Controls.Add(this.TbCarpetaUSB);
            this.Controls.Add(this.CbModo);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.BtnCarpetaPC);
            this.Controls.Add(this.BtnCarpetaUSB);
            this.Controls.Add(this.BtnGuardar);
            this.Controls.Add(this.BtnCancelar);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "NuevoEditarSinc";
            this.Shadow = false;
            ((System.ComponentModel.ISupportInitialize)(this.Error)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TextBox TbNombreSinc;
        private System.Windows.Forms.TextBox TbCarpetaPC;
        private System.Windows.Forms.TextBox TbCarpetaUSB;
        private System.Windows.Forms.ComboBox CbModo;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button BtnCarpetaPC;
        private System.Windows.Forms.Button BtnCarpetaUSB;
        private System.Windows.Forms.Button BtnGuardar;
        private System.Windows.Forms.Button BtnCancelar;
        private System.Windows.Forms.FolderBrowserDialog OpenFolder;
        private System.Windows.Forms.ErrorProvider Error;
    }
}
