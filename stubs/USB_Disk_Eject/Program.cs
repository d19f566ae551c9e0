// Stand-in for the outside USB_Disk_Eject.exe tool that Cubo's "Expulsar" menu runs as
// Cubix\USB_Disk_Eject.exe /SHOWEJECT /REMOVETHIS. It ejects nothing: it prints the arguments it
// was given and the drive it was asked to eject (with /REMOVETHIS, the drive it runs from), then
// exits.
using System;
using System.IO;

static class Program
{
    static void Main(string[] args)
    {
        Console.WriteLine("USB_Disk_Eject " + string.Join(" ", args));
        if (Array.IndexOf(args, "/REMOVETHIS") >= 0)
            Console.WriteLine("Drive: " + Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory));
    }
}
