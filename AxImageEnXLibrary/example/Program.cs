// Example of the AxImageEnXLibrary wrappers: hosts the imaging ActiveX control through AxImageEnX on a form that is
// never shown, hooks its OnProgress event, then opens the image file given on the command line, resamples it to half
// its size and saves it. The native control exists only on Windows with the control registered; anywhere else the
// wrapper has no control behind it, and the InvalidActiveXStateException its first call throws is reported.
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using AxImageEnXLibrary;

namespace AxImageEnXExample
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: AxImageEnXExample <image file> [<output file>]");
                return 2;
            }
            string input = Path.GetFullPath(args[0]);
            string output = args.Length > 1 ? Path.GetFullPath(args[1])
                : Path.Combine(Path.GetDirectoryName(input), Path.GetFileNameWithoutExtension(input) + "_half" + Path.GetExtension(input));

            using (Form form = new Form())
            using (AxImageEnX viewer = new AxImageEnX())
            {
                ((ISupportInitialize)viewer).BeginInit();
                viewer.Dock = DockStyle.Fill;
                form.Controls.Add(viewer);
                ((ISupportInitialize)viewer).EndInit();
                viewer.OnProgress += (sender, e) => Console.WriteLine("progress: {0}%", e.per);
                try
                {
                    // Creating the handle creates the native control without showing the form.
                    IntPtr handle = viewer.Handle;
                }
                catch (Exception ex)
                {
                    // Mono's AxHost cannot create a handle (NotSupportedException), and on Windows an unregistered
                    // control fails here (COMException); either way the wrapper stays detached.
                    Console.Error.WriteLine("The ActiveX control cannot be created here: " + ex.Message);
                }
                try
                {
                    viewer.LoadFromFile(input);
                    viewer.Resample(viewer.BitmapWidth / 2, viewer.BitmapHeight / 2, 0);
                    viewer.SaveToFile(output);
                }
                catch (AxHost.InvalidActiveXStateException ex)
                {
                    Console.Error.WriteLine("No native control is attached (InvalidActiveXStateException: " + ex + ")");
                    return 1;
                }
            }
            Console.WriteLine("saved " + output);
            return 0;
        }
    }
}
