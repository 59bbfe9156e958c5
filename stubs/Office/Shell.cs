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
                // Mono's shell opens no document on Unix: the desktop's opener (xdg-open) gets it, with '/'.
                Process.Start(Environment.OSVersion.Platform == PlatformID.Unix ? new ProcessStartInfo("xdg-open", "\"" + path.Replace('\\', '/') + "\"") : new ProcessStartInfo(path) { UseShellExecute = true });
            }
            catch (Win32Exception e)
            {
                throw new InvalidOperationException(path + " is written, but no program here opens it: " + e.Message, e);
            }
        }
    }
}
