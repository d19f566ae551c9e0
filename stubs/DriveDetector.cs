// Stand-in for the outside USB.DriveDetector class (drive arrival/removal notices), which
// cannot be had here. It polls DriveInfo.GetDrives() on a Windows Forms timer and raises
// DeviceRemoved with the root of each drive that is no longer mounted.
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace USB
{
    public delegate void DriveDetectorEventHandler(object sender, DriveDetectorEventArgs e);

    public class DriveDetectorEventArgs : EventArgs
    {
        /// <summary>Root of the drive, e.g. "E:\" on Windows or the mount point on Unix.</summary>
        public string Drive;
    }

    public class DriveDetector
    {
        public event DriveDetectorEventHandler DeviceRemoved;

        private readonly Timer m_timer = new Timer();
        private List<string> m_drives;

        public DriveDetector()
        {
            m_drives = ReadDrives();
            m_timer.Interval = 1000;
            m_timer.Tick += delegate { Check(); };
            m_timer.Start();
        }

        /// <summary>Compares the mounted drives with the last ones seen.</summary>
        internal void Check()
        {
            List<string> now = ReadDrives();
            foreach (string drive in m_drives)
            {
                if (!now.Contains(drive) && DeviceRemoved != null)
                {
                    DriveDetectorEventArgs e = new DriveDetectorEventArgs();
                    e.Drive = drive;
                    DeviceRemoved(this, e);
                }
            }
            m_drives = now;
        }

        private static List<string> ReadDrives()
        {
            List<string> drives = new List<string>();
            try
            {
                foreach (DriveInfo d in DriveInfo.GetDrives())
                    drives.Add(d.Name);
            }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
            return drives;
        }
    }
}
