/*
 * Runs a borderless panel window that docks near the bottom-right screen corner and swaps four
 * child forms (preferences, resources, syncs, notes) into its lower split panel when the buttons
 * in its top strip are clicked. On load it takes a title and a note flag from fixed lines of
 * Autorun.inf at the root of the drive holding Cubo.exe. The close flag shared by the handlers
 * decides whether a close ends the app or only sends the panel to the tray icon. Only the exit
 * item, the eject item and removal of the app's own drive set that flag. Each view button's
 * AccessibleName number links its click, hover and restore handlers to one view and one icon.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Media;
using System.Windows.Forms;
using Cubo.Properties;
using EfectosImagen;
using static GlassLib.Dwm;
using USB;

namespace Cubo
{
    /// <summary>
    /// The four view forms are built once with this form, and every view switch reuses those same
    /// instances.
    /// </summary>
    public class Cubo : Form
    {
        private IContainer components = null;
        private SplitContainer Contenedor;
        private Button BtnOpciones;
        private Button BtnMenu;
        private Button BtnSincs;
        private Button BtnNotas;
        private Button BtnRecursos;
        private ToolTip ToolInfo;
        private ContextMenuStrip MenuStrip;
        private ToolStripMenuItem salirToolStripMenuItem;
        private ToolStripMenuItem expulsarToolStripMenuItem;
        private ToolStripMenuItem esconderToolStripMenuItem;
        private NotifyIcon Notifi;
        private Button Salir;
        private Label Titulo;
        private ToolStripMenuItem explorarToolStripMenuItem;
        private Label Seccion;
        private ToolStripMenuItem ayudaToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripSeparator toolStripSeparator2;
        /// <summary>
        /// Static, so one value is shared by the whole process; each Cubo constructor overwrites
        /// it.
        /// </summary>
        public static Color Fondo;
        /// <summary>
        /// Kept in a field so the detector lives as long as the form and keeps raising
        /// DeviceRemoved.
        /// </summary>
        private DriveDetector driveDetector = null;
        private Config confi = new Config();
        /// <summary>
        /// Btn_Click shows or hides these instances and never creates new ones, so a view keeps its
        /// state between switches.
        /// </summary>
        private FormRecurs recursos = new FormRecurs();
        private FormSincs sincs = new FormSincs();
        private FormNotas notas = new FormNotas();
        /// <summary>
        /// Read by Cubo_FormClosing; while false, every close request is cancelled.
        /// </summary>
        private bool close = false;
        /// <summary>
        /// Drag state shared by the three MoverVentana handlers; IsDown is true only between
        /// MouseDown and MouseUp.
        /// </summary>
        public bool IsDown;
        public Point Raton;
        public Point Pantalla;
        public int xDelta;
        public int yDelta;

        public Cubo()
        {
            InitializeComponent();

            // Set after InitializeComponent, so it replaces the designer's black BackColor.
            Fondo = Color.FromArgb(245, 245, 245);
            BackColor = Fondo;

            // Only removal is subscribed; in this form no handler reacts to a drive arriving.
            driveDetector = new DriveDetector();
            driveDetector.DeviceRemoved += new DriveDetectorEventHandler(OnDriveRemoved);
        }

        /// <summary>
        /// Salir cuando removen el Drive
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnDriveRemoved(object sender, DriveDetectorEventArgs e)
        {
            try
            {
                // For an app under E:\Cubo, Root gives "E:\"; the == below is an exact,
                // case-sensitive match against e.Drive.
                var f = new FileInfo(Application.StartupPath + "\\Cubo.exe");
                var Drive = f.Directory.Root.ToString();
                // Compares the root of the folder holding Cubo.exe with the removed drive, so
                // removing any other drive is ignored.
                if (Drive == e.Drive)
                {
                    // Without this flag, FormClosing would cancel the close.
                    close = true;
                    Close();
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Al abrir cargar datos de usuario y colores
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Cubo_Load(object sender, EventArgs e)
        {
            // A local Notas whose Foco event gives focus back to this panel; AvisaNota below is
            // its only other use here.
            var note = new Notas();
            note.Foco += note_foco;
            try
            {
                var f = new FileInfo(Application.StartupPath + "\\Cubo.exe");
                var Drive = f.Directory.Root.ToString();
                var autorun = Drive + "Autorun.inf";
                if (File.Exists(autorun))
                {
                    // The using blocks close the file also when a short or empty line throws.
                    using (var datos = new FileStream(autorun, FileMode.OpenOrCreate, FileAccess.Read))
                    using (var leer = new StreamReader(datos))
                    {
                        leer.ReadLine();
                        leer.ReadLine();
                        leer.ReadLine();
                        // Fourth line of the file: the text after its first '=' becomes the title,
                        // so "x=Mi USB" gives "Mi USB"; with no '=', IndexOf gives -1 and the
                        // whole line is kept. A file under four lines makes titu null, and the
                        // throw is swallowed below.
                        var titu = leer.ReadLine();
                        Titulo.Text = titu.Substring(titu.IndexOf("=") + 1);
                        leer.ReadLine();
                        leer.ReadLine();
                        leer.ReadLine();
                        leer.ReadLine();
                        leer.ReadLine();
                        leer.ReadLine();
                        // Eleventh line; its last character '1' raises the note alert. An empty
                        // line makes Length - 1 equal -1 and throws, which skips the alert but
                        // leaves the title already set.
                        var nota = leer.ReadLine();
                        if (nota[nota.Length - 1] == '1')
                            note.AvisaNota();
                        leer.ReadLine();
                        leer.Close();
                        datos.Close();
                    }
                }
            }
            catch
            {
            }
            try
            {
                // In its own try, so a missing sound cannot stop the colouring and positioning
                // that follow.
                var audio = new SoundPlayer(Application.StartupPath + @"\Cubix\sounds\on.wav");
                audio.Load();
                audio.Play();
            }
            catch
            {
            }
            // A new Random on each load, so Panel1's designer LawnGreen is replaced by a different
            // colour every start.
            var random = new Random();
            // Next's upper bound is exclusive, so each channel is 0 to 254.
            this.Contenedor.Panel1.BackColor = Color.FromArgb(random.Next(0, 255), random.Next(0, 255),
                random.Next(0, 255));
            // Runs at the end of Load, so Width and Height already hold the designer size.
            Posicionar();
            Activate();
        }

        /// <summary>
        /// Changes only Location, so calling it again returns the panel to the corner after a drag.
        /// </summary>
        public void Posicionar()
        {
            // Uses full screen bounds, not the working area. On a 1920x1080 screen with a 342x423
            // form this gives (1568, 617).
            Location = new Point(Screen.PrimaryScreen.Bounds.Width - Width - 10,
                Screen.PrimaryScreen.Bounds.Height - Height - 40);
        }

        /// <summary>
        /// Handler for the Foco event of the Notas built in Cubo_Load.
        /// </summary>
        private void note_foco(object sender, EventArgs e)
        {
            Focus();
        }

        #region Mover_Ventana

        /// <summary>
        /// Wired to the form and both split panels, so a drag can start on any empty area; the
        /// buttons are not wired.
        /// </summary>
        private void MoverVentana_MouseDown(object sender, MouseEventArgs e)
        {
            IsDown = true;
            Raton = MousePosition;
            Pantalla = Location;
            // Stores the cursor's offset from the form origin so the grab point stays under the
            // cursor while dragging. Cursor (500, 300) with form at (400, 250) gives offsets (100,
            // 50).
            xDelta = Raton.X - Pantalla.X;
            yDelta = Raton.Y - Pantalla.Y;
        }

        private void MoverVentana_MouseMove(object sender, MouseEventArgs e)
        {
            // Left at (0, 0) and only assigned and used while IsDown is set.
            var lp = default(Point);
            if (IsDown)
            {
                // With deltas (100, 50) and the cursor moved to (600, 320), the form lands at
                // (500, 270).
                lp.X = MousePosition.X - xDelta;
                lp.Y = MousePosition.Y - yDelta;
                Location = lp;
                Cursor = Cursors.SizeAll;
                // Only the resources view is repainted on each move; the other views are not.
                recursos.Refresh();
            }
        }

        private void MoverVentana_MouseUp(object sender, MouseEventArgs e)
        {
            // Because WinForms captures the mouse for the control that got MouseDown, this runs on
            // that same control, even when the cursor is released elsewhere.
            IsDown = false;
            Cursor = Cursors.Default;
        }

        #endregion

        #region Botones_Eventos

        /// <summary>
        /// Btn_MouseLeave reloads the resource icon, so the tint never stacks across hovers.
        /// </summary>
        private void Btn_MouseEnter(object sender, EventArgs e)
        {
            // Applies CambiarColor three times, each time to a fresh copy of the current image.
            var ef = new EfectosImagen.EfectosImagen();
            var Boton = (Button)sender;
            var p = new Bitmap(Boton.Image);
            Boton.Image = ef.CambiarColor(p);
            p = new Bitmap(Boton.Image);
            Boton.Image = ef.CambiarColor(p);
            p = new Bitmap(Boton.Image);
            Boton.Image = ef.CambiarColor(p);
        }

        private void Btn_MouseLeave(object sender, EventArgs e)
        {
            var Boton = (Button)sender;
            // AccessibleName must hold "1" to "5" to restore the matching icon. A null name
            // converts to 0 and matches no case, while non-numeric text throws.
            switch (Convert.ToInt32(Boton.AccessibleName))
            {
                case 1:
                    Boton.Image = Resources.Gnome_Preferences_System_32;
                    break;
                case 2:
                    Boton.Image = Resources.Gnome_Emblem_New_32;
                    break;
                case 3:
                    Boton.Image = Resources.Gnome_Application_X_Executable_32;
                    break;
                case 4:
                    Boton.Image = Resources.Gnome_Folder_Visiting_32;
                    break;
                case 5:
                    Boton.Image = Resources.Gnome_X_Office_Address_Book_32;
                    break;
            }
        }

        /// <summary>
        /// Opacidad is applied to the current image, which is usually the hover-tinted one.
        /// </summary>
        private void Btn_MouseDown(object sender, MouseEventArgs e)
        {
            var ef = new EfectosImagen.EfectosImagen();
            var Boton = (Button)sender;
            var p = new Bitmap(Boton.Image);
            Boton.Image = ef.Opacidad(p);
        }

        private void Btn_MouseUp(object sender, MouseEventArgs e)
        {
            // The pressed image is replaced by the original icon, not by the hover image.
            Btn_MouseLeave(sender, e);
        }

        /// <summary>
        /// The switch uses the same AccessibleName numbers as Btn_MouseLeave, so one number picks
        /// both a view and its icon.
        /// </summary>
        private void Btn_Click(object sender, EventArgs e)
        {
            var Boton = (Button)sender;
            // The clicked button stays disabled while its view is open, and every other view
            // button is enabled again.
            Boton.Enabled = false;
            switch (Convert.ToInt32(Boton.AccessibleName))
            {
                case 1:
                    // TopLevel must be false before the form can be added to a control collection.
                    // The Add that follows makes Panel2 its parent.
                    confi.TopLevel = false;
                    confi.Parent = Contenedor.Panel1;
                    Contenedor.Panel2.Controls.Add(confi);
                    confi.Show();
                    // Exactly one view stays shown after each case, apart from case 2, which shows
                    // none.
                    recursos.Hide();
                    sincs.Hide();
                    notas.Hide();
                    BtnRecursos.Enabled = true;
                    BtnSincs.Enabled = true;
                    BtnNotas.Enabled = true;
                    // The section label names the open view; case 2 clears it.
                    Seccion.Text = "Preferencias";
                    break;
                case 2:
                    // Hiding every view leaves Panel2's centred cube background visible.
                    recursos.Hide();
                    sincs.Hide();
                    notas.Hide();
                    confi.Hide();
                    // The home button disables nothing, so it is turned back on along with the
                    // rest.
                    Boton.Enabled = true;
                    BtnOpciones.Enabled = true;
                    BtnRecursos.Enabled = true;
                    BtnSincs.Enabled = true;
                    BtnNotas.Enabled = true;
                    try
                    {
                        // Before the sound, so a missing sound does not skip Flip 3D.
                        Flip3D.Enter();
                        var audio = new SoundPlayer(Application.StartupPath + @"\Cubix\sounds\aviso.wav");
                        // Load throws here when the file is missing; Play alone would throw on a
                        // pool thread under Mono, past this catch.
                        audio.Load();
                        audio.Play();
                    }
                    catch
                    {
                    }
                    Seccion.Text = "";
                    break;
                case 3:
                    recursos.TopLevel = false;
                    recursos.Parent = Contenedor.Panel1;
                    Contenedor.Panel2.Controls.Add(recursos);
                    recursos.Show();
                    sincs.Hide();
                    notas.Hide();
                    confi.Hide();
                    BtnOpciones.Enabled = true;
                    BtnSincs.Enabled = true;
                    BtnNotas.Enabled = true;
                    Seccion.Text = "Recursos";
                    break;
                case 4:
                    sincs.TopLevel = false;
                    sincs.Parent = Contenedor.Panel1;
                    Contenedor.Panel2.Controls.Add(sincs);
                    sincs.Show();
                    recursos.Hide();
                    notas.Hide();
                    confi.Hide();
                    BtnOpciones.Enabled = true;
                    BtnRecursos.Enabled = true;
                    BtnNotas.Enabled = true;
                    Seccion.Text = "Sincronizaciones";
                    break;
                case 5:
                    notas.TopLevel = false;
                    notas.Parent = Contenedor.Panel1;
                    Contenedor.Panel2.Controls.Add(notas);
                    notas.Show();
                    recursos.Hide();
                    sincs.Hide();
                    confi.Hide();
                    BtnOpciones.Enabled = true;
                    BtnRecursos.Enabled = true;
                    BtnSincs.Enabled = true;
                    Seccion.Text = "Notas";
                    break;
            }
        }

        #endregion

        #region Controles_Menú

        /// <summary>
        /// Salir sin preguntar
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void salirToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Setting the flag first lets Cubo_FormClosing take its exit branch and play the off
            // sound.
            close = true;
            Close();
        }

        /// <summary>
        ///     Esconder o Mostrar la aplicación
        /// </summary>
        private void esconderToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Notifi.Visible is the only record of whether the panel is hidden: a visible tray
            // icon means the form is hidden.
            if (!Notifi.Visible)
            {
                esconderToolStripMenuItem.Image = Resources.Gnome_View_Sort_Ascending_32;
                Notifi.Visible = true;
                esconderToolStripMenuItem.Text = "Mostrar";
                // Hide does not raise FormClosing, so the panel stays alive behind the tray icon.
                Hide();
            }
            else
            {
                esconderToolStripMenuItem.Image = Resources.Gnome_View_Sort_Descending_32;
                Notifi.Visible = false;
                esconderToolStripMenuItem.Text = "Esconder";
                Show();
            }
        }

        /// <summary>
        /// The icon can only be double-clicked while it is visible, which is when the form is
        /// hidden, so this restores the panel.
        /// </summary>
        private void Notifi_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            esconderToolStripMenuItem_Click(sender, e);
        }

        /// <summary>
        /// Closing is cancelled unless close is set, so only the exit, eject and drive-removal
        /// paths end the app. The toggle at the end reads Notifi.Visible, so setting it to false
        /// first sends the toggle into its hide branch: any other close hides the panel to the tray.
        /// </summary>
        private void Cubo_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!close)
            {
                // Cancelling keeps the form and all its views alive for the tray toggle below.
                e.Cancel = true;
                Notifi.Visible = false;
            }
            else
            {
                try
                {
                    var audio = new SoundPlayer(Application.StartupPath + @"\Cubix\sounds\off.wav");
                    // PlaySync blocks until the sound ends, so it finishes before the form closes.
                    audio.PlaySync();
                }
                catch
                {
                }
            }
            // Runs on both branches, so every close attempt also flips the tray and menu state.
            esconderToolStripMenuItem_Click(sender, e);
        }

        /// <summary>
        /// Like Salir_Click, this toggles rather than hides; the branch depends on Notifi.Visible
        /// when it runs.
        /// </summary>
        private void Cubo_Leave(object sender, EventArgs e)
        {
            esconderToolStripMenuItem_Click(sender, e);
        }

        private void expulsarToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The tool lives in the Cubix folder beside the executable, and its switches are
                // passed through unchanged.
                var Ejectar = Application.StartupPath + @"\Cubix\USB_Disk_Eject.exe";
                System.Diagnostics.Process.Start(Ejectar, "/SHOWEJECT /REMOVETHIS");
                // Process.Start does not wait, so the app exits whether or not the eject succeeds;
                // a failed start also exits.
                salirToolStripMenuItem_Click(sender, e);
            }
            catch
            {
                salirToolStripMenuItem_Click(sender, e);
            }
        }

        /// <summary>
        /// Salir is the form's CancelButton, so both this button and Esc toggle the panel instead
        /// of exiting.
        /// </summary>
        private void Salir_Click(object sender, EventArgs e)
        {
            esconderToolStripMenuItem_Click(sender, e);
        }

        private void explorarToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                var f = new FileInfo(Application.StartupPath + "\\Cubo.exe");
                // This is the folder holding Cubo.exe, not the drive root.
                var Drive = f.Directory.FullName;
                // The Process.Start(string) overload uses the shell, so a folder path opens in the
                // system file browser.
                System.Diagnostics.Process.Start(Drive);
            }
            catch
            {
            }
        }

        private void ayudaToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The manual is looked up beside the executable, not at the drive root.
                var f = new FileInfo(Application.StartupPath + @"\Cubo Manual.pdf");
                // Opens the manual with the associated PDF application; a missing file or handler
                // is ignored.
                System.Diagnostics.Process.Start(f.FullName);
            }
            catch
            {
            }
        }
        #endregion

        /// <summary>
        /// Liberar recursos
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // Only items created with this.components (tooltip, context menu, tray icon) are
            // disposed here, which also takes the tray icon off the taskbar.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Diseño

        /// <summary>
        /// Each view button's AccessibleName is the number Btn_Click and Btn_MouseLeave switch on.
        /// CancelButton is Salir, so Esc hides the panel.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            var resources = new ComponentResourceManager(typeof(Cubo));
            this.Contenedor = new SplitContainer();
            this.Seccion = new Label();
            this.BtnRecursos = new Button();
            this.BtnSincs = new Button();
            this.BtnNotas = new Button();
            this.BtnMenu = new Button();
            this.BtnOpciones = new Button();
            this.ToolInfo = new ToolTip(this.components);
            this.MenuStrip = new ContextMenuStrip(this.components);
            this.ayudaToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.explorarToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.esconderToolStripMenuItem = new ToolStripMenuItem();
            this.expulsarToolStripMenuItem = new ToolStripMenuItem();
            this.salirToolStripMenuItem = new ToolStripMenuItem();
            this.Notifi = new NotifyIcon(this.components);
            this.Salir = new Button();
            this.Titulo = new Label();
            this.Contenedor.Panel1.SuspendLayout();
            this.Contenedor.SuspendLayout();
            this.MenuStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // Contenedor
            // 
            this.Contenedor.BackColor = Color.Transparent;
            this.Contenedor.FixedPanel = FixedPanel.Panel1;
            this.Contenedor.IsSplitterFixed = true;
            this.Contenedor.Location = new Point(1, 20);
            this.Contenedor.Name = "Contenedor";
            this.Contenedor.Orientation = Orientation.Horizontal;
            // 
            // Contenedor.Panel1
            // 
            this.Contenedor.Panel1.BackColor = Color.LawnGreen;
            this.Contenedor.Panel1.BackgroundImage = Resources.bg_menu;
            this.Contenedor.Panel1.Controls.Add(this.Seccion);
            this.Contenedor.Panel1.Controls.Add(this.BtnRecursos);
            this.Contenedor.Panel1.Controls.Add(this.BtnSincs);
            this.Contenedor.Panel1.Controls.Add(this.BtnNotas);
            this.Contenedor.Panel1.Controls.Add(this.BtnMenu);
            this.Contenedor.Panel1.Controls.Add(this.BtnOpciones);
            this.Contenedor.Panel1.MouseDown += new MouseEventHandler(this.MoverVentana_MouseDown);
            this.Contenedor.Panel1.MouseMove += new MouseEventHandler(this.MoverVentana_MouseMove);
            this.Contenedor.Panel1.MouseUp += new MouseEventHandler(this.MoverVentana_MouseUp);
            // 
            // Contenedor.Panel2
            // 
            this.Contenedor.Panel2.BackColor = Color.Transparent;
            this.Contenedor.Panel2.BackgroundImage = Resources.Rubik_Pocket_Cube_128;
            this.Contenedor.Panel2.BackgroundImageLayout = ImageLayout.Center;
            this.Contenedor.Panel2.MouseDown += new MouseEventHandler(this.MoverVentana_MouseDown);
            this.Contenedor.Panel2.MouseMove += new MouseEventHandler(this.MoverVentana_MouseMove);
            this.Contenedor.Panel2.MouseUp += new MouseEventHandler(this.MoverVentana_MouseUp);
            this.Contenedor.Size = new Size(340, 402);
            this.Contenedor.SplitterDistance = 35;
            this.Contenedor.SplitterWidth = 1;
            this.Contenedor.TabIndex = 0;
            this.Contenedor.TabStop = false;
            // 
            // Seccion
            // 
            this.Seccion.BackColor = Color.Transparent;
            this.Seccion.Dock = DockStyle.Fill;
            this.Seccion.Font = new Font("Mistral", 15.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Seccion.ForeColor = Color.Black;
            this.Seccion.Location = new Point(80, 0);
            this.Seccion.Name = "Seccion";
            this.Seccion.Size = new Size(140, 35);
            this.Seccion.TabIndex = 4;
            this.Seccion.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // BtnRecursos
            // 
            this.BtnRecursos.AccessibleName = "3";
            this.BtnRecursos.BackColor = Color.Transparent;
            this.BtnRecursos.Cursor = Cursors.Hand;
            this.BtnRecursos.Dock = DockStyle.Right;
            this.BtnRecursos.FlatAppearance.BorderSize = 0;
            this.BtnRecursos.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.BtnRecursos.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.BtnRecursos.FlatStyle = FlatStyle.Flat;
            this.BtnRecursos.Image = Resources.Gnome_Application_X_Executable_32;
            this.BtnRecursos.Location = new Point(220, 0);
            this.BtnRecursos.Name = "BtnRecursos";
            this.BtnRecursos.Size = new Size(40, 35);
            this.BtnRecursos.TabIndex = 3;
            this.BtnRecursos.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnRecursos, "Recursos");
            this.BtnRecursos.UseVisualStyleBackColor = false;
            this.BtnRecursos.Click += new EventHandler(this.Btn_Click);
            this.BtnRecursos.MouseDown += new MouseEventHandler(this.Btn_MouseDown);
            this.BtnRecursos.MouseEnter += new EventHandler(this.Btn_MouseEnter);
            this.BtnRecursos.MouseLeave += new EventHandler(this.Btn_MouseLeave);
            this.BtnRecursos.MouseUp += new MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnSincs
            // 
            this.BtnSincs.AccessibleName = "4";
            this.BtnSincs.BackColor = Color.Transparent;
            this.BtnSincs.Cursor = Cursors.Hand;
            this.BtnSincs.Dock = DockStyle.Right;
            this.BtnSincs.FlatAppearance.BorderSize = 0;
            this.BtnSincs.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.BtnSincs.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.BtnSincs.FlatStyle = FlatStyle.Flat;
            this.BtnSincs.Image = Resources.Gnome_Folder_Visiting_32;
            this.BtnSincs.Location = new Point(260, 0);
            this.BtnSincs.Name = "BtnSincs";
            this.BtnSincs.Size = new Size(40, 35);
            this.BtnSincs.TabIndex = 3;
            this.BtnSincs.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnSincs, "Sincronizaciones");
            this.BtnSincs.UseVisualStyleBackColor = false;
            this.BtnSincs.Click += new EventHandler(this.Btn_Click);
            this.BtnSincs.MouseDown += new MouseEventHandler(this.Btn_MouseDown);
            this.BtnSincs.MouseEnter += new EventHandler(this.Btn_MouseEnter);
            this.BtnSincs.MouseLeave += new EventHandler(this.Btn_MouseLeave);
            this.BtnSincs.MouseUp += new MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnNotas
            // 
            this.BtnNotas.AccessibleName = "5";
            this.BtnNotas.BackColor = Color.Transparent;
            this.BtnNotas.Cursor = Cursors.Hand;
            this.BtnNotas.Dock = DockStyle.Right;
            this.BtnNotas.FlatAppearance.BorderSize = 0;
            this.BtnNotas.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.BtnNotas.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.BtnNotas.FlatStyle = FlatStyle.Flat;
            this.BtnNotas.Image = Resources.Gnome_X_Office_Address_Book_32;
            this.BtnNotas.Location = new Point(300, 0);
            this.BtnNotas.Name = "BtnNotas";
            this.BtnNotas.Size = new Size(40, 35);
            this.BtnNotas.TabIndex = 2;
            this.BtnNotas.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnNotas, "Notas");
            this.BtnNotas.UseVisualStyleBackColor = false;
            this.BtnNotas.Click += new EventHandler(this.Btn_Click);
            this.BtnNotas.MouseDown += new MouseEventHandler(this.Btn_MouseDown);
            this.BtnNotas.MouseEnter += new EventHandler(this.Btn_MouseEnter);
            this.BtnNotas.MouseLeave += new EventHandler(this.Btn_MouseLeave);
            this.BtnNotas.MouseUp += new MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnMenu
            // 
            this.BtnMenu.AccessibleName = "2";
            this.BtnMenu.BackColor = Color.Transparent;
            this.BtnMenu.Cursor = Cursors.Hand;
            this.BtnMenu.DialogResult = DialogResult.Cancel;
            this.BtnMenu.Dock = DockStyle.Left;
            this.BtnMenu.FlatAppearance.BorderSize = 0;
            this.BtnMenu.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.BtnMenu.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.BtnMenu.FlatStyle = FlatStyle.Flat;
            this.BtnMenu.Image = Resources.Gnome_Emblem_New_32;
            this.BtnMenu.Location = new Point(40, 0);
            this.BtnMenu.Name = "BtnMenu";
            this.BtnMenu.Size = new Size(40, 35);
            this.BtnMenu.TabIndex = 1;
            this.BtnMenu.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnMenu, "Inicio");
            this.BtnMenu.UseVisualStyleBackColor = false;
            this.BtnMenu.Click += new EventHandler(this.Btn_Click);
            this.BtnMenu.MouseDown += new MouseEventHandler(this.Btn_MouseDown);
            this.BtnMenu.MouseEnter += new EventHandler(this.Btn_MouseEnter);
            this.BtnMenu.MouseLeave += new EventHandler(this.Btn_MouseLeave);
            this.BtnMenu.MouseUp += new MouseEventHandler(this.Btn_MouseUp);
            // 
            // BtnOpciones
            // 
            this.BtnOpciones.AccessibleName = "1";
            this.BtnOpciones.BackColor = Color.Transparent;
            this.BtnOpciones.Cursor = Cursors.Hand;
            this.BtnOpciones.Dock = DockStyle.Left;
            this.BtnOpciones.FlatAppearance.BorderSize = 0;
            this.BtnOpciones.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.BtnOpciones.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.BtnOpciones.FlatStyle = FlatStyle.Flat;
            this.BtnOpciones.Image = Resources.Gnome_Preferences_System_32;
            this.BtnOpciones.Location = new Point(0, 0);
            this.BtnOpciones.Name = "BtnOpciones";
            this.BtnOpciones.Size = new Size(40, 35);
            this.BtnOpciones.TabIndex = 0;
            this.BtnOpciones.TabStop = false;
            this.ToolInfo.SetToolTip(this.BtnOpciones, "Opciones");
            this.BtnOpciones.UseVisualStyleBackColor = false;
            this.BtnOpciones.Click += new EventHandler(this.Btn_Click);
            this.BtnOpciones.MouseDown += new MouseEventHandler(this.Btn_MouseDown);
            this.BtnOpciones.MouseEnter += new EventHandler(this.Btn_MouseEnter);
            this.BtnOpciones.MouseLeave += new EventHandler(this.Btn_MouseLeave);
            this.BtnOpciones.MouseUp += new MouseEventHandler(this.Btn_MouseUp);
            // 
            // MenuStrip
            // 
            this.MenuStrip.ImageScalingSize = new Size(32, 32);
            this.MenuStrip.Items.AddRange(new ToolStripItem[] {
                this.ayudaToolStripMenuItem,
                this.toolStripSeparator1,
                this.explorarToolStripMenuItem,
                this.toolStripSeparator2,
                this.esconderToolStripMenuItem,
                this.expulsarToolStripMenuItem,
                this.salirToolStripMenuItem});
            this.MenuStrip.Name = "MenuStrip";
            this.MenuStrip.Size = new Size(139, 206);
            // 
            // ayudaToolStripMenuItem
            // 
            this.ayudaToolStripMenuItem.Image = Resources.Gnome_Preferences_Desktop_Keyboard_Shortcuts_32;
            this.ayudaToolStripMenuItem.Name = "ayudaToolStripMenuItem";
            this.ayudaToolStripMenuItem.Size = new Size(138, 38);
            this.ayudaToolStripMenuItem.Text = "Ayuda";
            this.ayudaToolStripMenuItem.Click += new EventHandler(this.ayudaToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(135, 6);
            // 
            // explorarToolStripMenuItem
            // 
            this.explorarToolStripMenuItem.Image = Resources.Gnome_Zoom_Fit_Best_32;
            this.explorarToolStripMenuItem.Name = "explorarToolStripMenuItem";
            this.explorarToolStripMenuItem.Size = new Size(138, 38);
            this.explorarToolStripMenuItem.Text = "Explorar";
            this.explorarToolStripMenuItem.Click += new EventHandler(this.explorarToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new Size(135, 6);
            // 
            // esconderToolStripMenuItem
            // 
            this.esconderToolStripMenuItem.Image = Resources.Gnome_View_Sort_Descending_32;
            this.esconderToolStripMenuItem.Name = "esconderToolStripMenuItem";
            this.esconderToolStripMenuItem.Size = new Size(138, 38);
            this.esconderToolStripMenuItem.Text = "Esconder";
            this.esconderToolStripMenuItem.Click += new EventHandler(this.esconderToolStripMenuItem_Click);
            // 
            // expulsarToolStripMenuItem
            // 
            this.expulsarToolStripMenuItem.Image = Resources.Gnome_Media_Eject_32;
            this.expulsarToolStripMenuItem.Name = "expulsarToolStripMenuItem";
            this.expulsarToolStripMenuItem.Size = new Size(138, 38);
            this.expulsarToolStripMenuItem.Text = "Expulsar";
            this.expulsarToolStripMenuItem.Click += new EventHandler(this.expulsarToolStripMenuItem_Click);
            // 
            // salirToolStripMenuItem
            // 
            this.salirToolStripMenuItem.Image = Resources.Gnome_Application_Exit_32;
            this.salirToolStripMenuItem.Name = "salirToolStripMenuItem";
            this.salirToolStripMenuItem.Size = new Size(138, 38);
            this.salirToolStripMenuItem.Text = "Salir";
            this.salirToolStripMenuItem.Click += new EventHandler(this.salirToolStripMenuItem_Click);
            // 
            // Notifi
            // 
            this.Notifi.ContextMenuStrip = this.MenuStrip;
            this.Notifi.Icon = ((Icon)(resources.GetObject("Notifi.Icon")));
            this.Notifi.Text = "Cubo";
            this.Notifi.MouseDoubleClick += new MouseEventHandler(this.Notifi_MouseDoubleClick);
            // 
            // Salir
            // 
            this.Salir.BackColor = Color.Transparent;
            this.Salir.Cursor = Cursors.Hand;
            this.Salir.DialogResult = DialogResult.Cancel;
            this.Salir.FlatAppearance.BorderSize = 0;
            this.Salir.FlatAppearance.MouseDownBackColor = Color.Transparent;
            this.Salir.FlatAppearance.MouseOverBackColor = Color.Transparent;
            this.Salir.FlatStyle = FlatStyle.Flat;
            this.Salir.Font = new Font("Microsoft Sans Serif", 5.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Salir.Location = new Point(323, 3);
            this.Salir.Name = "Salir";
            this.Salir.Size = new Size(15, 15);
            this.Salir.TabIndex = 7;
            this.Salir.TabStop = false;
            this.Salir.UseVisualStyleBackColor = false;
            this.Salir.Click += new EventHandler(this.Salir_Click);
            // 
            // Titulo
            // 
            this.Titulo.AutoSize = true;
            this.Titulo.BackColor = Color.Transparent;
            this.Titulo.Dock = DockStyle.Left;
            this.Titulo.Enabled = false;
            this.Titulo.Font = new Font("Microsoft Sans Serif", 6.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.Titulo.Location = new Point(0, 0);
            this.Titulo.Name = "Titulo";
            this.Titulo.Padding = new Padding(2, 3, 2, 1);
            this.Titulo.Size = new Size(4, 16);
            this.Titulo.TabIndex = 4;
            // 
            // Cubo
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.Black;
            this.BackgroundImage = Resources.bgCubo1;
            this.CancelButton = this.Salir;
            this.ClientSize = new Size(342, 423);
            this.ContextMenuStrip = this.MenuStrip;
            this.ControlBox = false;
            this.Controls.Add(this.Titulo);
            this.Controls.Add(this.Salir);
            this.Controls.Add(this.Contenedor);
            this.DoubleBuffered = true;
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Cubo";
            this.FormClosing += new FormClosingEventHandler(this.Cubo_FormClosing);
            this.Load += new EventHandler(this.Cubo_Load);
            this.Leave += new EventHandler(this.Cubo_Leave);
            this.MouseDown += new MouseEventHandler(this.MoverVentana_MouseDown);
            this.MouseMove += new MouseEventHandler(this.MoverVentana_MouseMove);
            this.MouseUp += new MouseEventHandler(this.MoverVentana_MouseUp);
            this.Contenedor.Panel1.ResumeLayout(false);
            this.Contenedor.ResumeLayout(false);
            this.MenuStrip.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
