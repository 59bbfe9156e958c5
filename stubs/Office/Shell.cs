// Part of the Office stand-ins (Excel, Word interop): what "Visible = true" does here, where no Office program
// exists: the file is handed to the desktop's viewer for its type; where none is installed, the error names the
// file, which stays written.
using System;
using System.ComponentModel;
using System.Diagnostics;

namespace Microsoft.Office.StandIn
{
    internal static class Shell
    {
        internal static void Show(string path)
        {
            try
            {
                Process.Start(new ProcessStartInfo(path) { UseShellExecute = true });
            }
            catch (Win32Exception e)
            {
                throw new InvalidOperationException(path + " is written, but no program here opens it: " + e.Message, e);
            }
        }
    }
}
