// Stand-in for the DWDmarine installer that updates.example serves as
// onewebmedia/DWDmarine_Setup.exe: it says in a window that it ran, and as which file, notes the
// same in <its file>.log, and closes after 20 seconds.
using System;
using System.IO;
using System.Windows.Forms;

class Setup
{
    static void Main()
    {
        string self = typeof(Setup).Assembly.Location;
        File.AppendAllText(self + ".log", DateTime.UtcNow.ToString("u") + " ran " + self + "\n");
        var window = new Form { Text = "DWDmarine setup (stand-in)", Width = 520, Height = 120 };
        window.Controls.Add(new Label { Dock = DockStyle.Fill, Text = "The stand-in installer ran as " + self + "." });
        var timer = new Timer { Interval = 20000, Enabled = true };
        timer.Tick += (sender, e) => window.Close();
        Application.Run(window);
    }
}
