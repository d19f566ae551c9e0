namespace Cubo
{
    partial class NuevoEditarNotas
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
            this.TbTituloNota = new System.Windows.Forms.TextBox();
            this.DtpFecha = new System.Windows.Forms.DateTimePicker();
            this.TbDescripcionNota = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.Error = new System.Windows.Forms.ErrorProvider(this.components);
            this.BtnGuardar = new System.Windows.Forms.Button();
            this.BtnCancelar = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.Error)).BeginInit();
            this.SuspendLayout();
            // 
            // TbTituloNota
            // 
            this.TbTituloNota.Location = new System.Drawing.Point(87, 66);
            this.TbTituloNota.MaxLength = 50;
            this.TbTituloNota.Size = new System.Drawing.Size(190, 20);
            // 
            // DtpFecha
            // 
            this.DtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.DtpFecha.Location = new System.Drawing.Point(87, 100);
            this.DtpFecha.Size = new System.Drawing.Size(190, 20);
            // 
            // TbDescripcionNota
            // 
            this.TbDescripcionNota.Location = new System.Drawing.Point(87, 133);
            this.TbDescripcionNota.MaxLength = 255;
            this.TbDescripcionNota.Multiline = true;
            this.TbDescripcionNota.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.TbDescripcionNota.Size = new System.Drawing.Size(190, 56);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(18, 69);
            this.label1.Text = "Título";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(18, 103);
            this.label2.Text = "Fecha";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(18, 136);
            this.label3.Text = "Descripción";
            // 
            // Error
            // 
            this.Error.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.Error.ContainerControl = this;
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
            // NuevoEditarNotas
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AcceptButton = this.BtnGuardar;
            this.BackColor = System.Drawing.Color.FromArgb(255, 255, 225);
            this.CancelButton = this.BtnCancelar;
            this.ClientSize = new System.Drawing.Size(305, 240);
            this.Controls.Add(this.TbTituloNota);
            this.Controls.Add(this.DtpFecha);
            this.Controls.Add(this.TbDescripcionNota);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.BtnGuardar);
            this.Controls.Add(this.BtnCancelar);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "NuevoEditarNotas";
            this.Shadow = false;
            ((System.ComponentModel.ISupportInitialize)(this.Error)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TextBox TbTituloNota;
        private System.Windows.Forms.DateTimePicker DtpFecha;
        private System.Windows.Forms.TextBox TbDescripcionNota;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button BtnGuardar;
        private System.Windows.Forms.Button BtnCancelar;
        private System.Windows.Forms.ErrorProvider Error;
    }
}
