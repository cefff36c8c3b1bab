// Stand-in for UpdFrwStereoCtrl.exe, the stereo controller's firmware updater that TiStereoControl (through
// GestIRlib's updfrw command) starts from its own folder with /LOG /NOCHECK /NOCHECKPLUS /D /COM= /L= /BRAND=.
// The real updater can't be had: this one shows the switches it received and exits when its window is closed.
using System;
using System.Windows.Forms;

namespace UpdFrwStereoCtrl
{
    static class Program
    {
        /// <summary>
        /// Writes the switches to the console, shows them in a message box and exits.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            string text = "UpdFrwStereoCtrl (stand-in)\n" + (args.Length == 0 ? "(no switches)" : string.Join("\n", args));
            Console.WriteLine(text);
            Application.EnableVisualStyles();
            MessageBox.Show(text, "UpdFrwStereoCtrl");
        }
    }
}
