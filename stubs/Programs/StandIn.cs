// Stand-in for the separate programs of the product that the program starts from its File menu
// (BQWind2Conversion2013.exe: Convert Data from Earlier Version; BQTSWiz2013.exe: the timesheet
// conversion wizard), which can't be had here. Each is built from this file under its own name into
// the program's folder; it converts nothing and only shows what it was started with.
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

internal static class StandIn
{
    [STAThread]
    private static int Main(string[] args)
    {
        string name = Path.GetFileName(Assembly.GetExecutingAssembly().Location);
        string text = name + " is a separate program that is not part of this build; this stand-in converts nothing." + Environment.NewLine + Environment.NewLine
            + "Started with: " + (args.Length == 0 ? "(no arguments)" : string.Join(" ", args)) + Environment.NewLine
            + "Folder: " + Environment.CurrentDirectory;
        Console.WriteLine(text);
        MessageBox.Show(text, name, MessageBoxButtons.OK, MessageBoxIcon.Information);
        return 0;
    }
}
