/*
 * Builds a 480x160 form holding a GlassBar with six items and labelled main, left and right
 * buttons, then runs it until closed; MakeIcon draws every icon, and each item click writes the
 * item's text to the console.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GlassLib;

/// <summary>
/// Shows a form with a GlassBar at the bottom and prints the text of each item clicked.
/// </summary>
static class Program
{
    [STAThread]
    static void Main()
    {
        // Must run before any control is created, so the form and bar pick up visual styles.
        Application.EnableVisualStyles();
        Form frmMain = new Form();
        frmMain.Text = "GlassBar";
        frmMain.ClientSize = new Size(480, 160);

        GlassBar gbBar = new GlassBar();
        GlassBarItem gbiPrint = new GlassBarItem("Print", MakeIcon(Color.DarkOrange));
        gbiPrint.Enabled = false;
        gbBar.Items.AddRange(new GlassBarItem[] {
            new GlassBarItem("New", MakeIcon(Color.SeaGreen)),
            new GlassBarItem("Open", MakeIcon(Color.Goldenrod)),
            new GlassBarItem("-"),
            new GlassBarItem("Save", MakeIcon(Color.SteelBlue)),
            gbiPrint,
            new GlassBarItem("Close", MakeIcon(Color.Firebrick)) });
        gbBar.MainButtonIcon = MakeIcon(Color.White);
        gbBar.MainButtonText = "Start";
        gbBar.LeftButtonText = "Back";
        gbBar.RightButtonText = "Forward";
        gbBar.ItemClicked += delegate(GlassBarItem item) { Console.WriteLine(item.Text); };
        frmMain.Controls.Add(gbBar);

        // Blocks until frmMain closes.
        Application.Run(frmMain);
    }

    /// <summary>
    /// Draws a round 24x24 icon of the given colour.
    /// </summary>
    static Image MakeIcon(Color color)
    {
        Bitmap bmpIcon = new Bitmap(24, 24);
        using (Graphics g = Graphics.FromImage(bmpIcon))
        using (SolidBrush brIcon = new SolidBrush(color))
        {
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            // A 20-pixel circle at offset 2 leaves a 2-pixel transparent margin on every side (2 +
            // 20 + 2 = 24).
            g.FillEllipse(brIcon, 2, 2, 20, 20);
        }
        return bmpIcon;
    }
}
