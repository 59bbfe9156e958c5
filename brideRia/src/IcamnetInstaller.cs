/*
 * Removes the application's desktop shortcut and its Start Menu shortcut and folder before
 * uninstall. The AllUsers installer parameter decides between the shared folders and the current
 * user's folders. Shared folder paths come from GetAllUsersSpecialPath, which tries the
 * known-folder call and falls back to the CSIDL call with the matching constant. Commit only
 * passes through to the base installer, and Dispose releases the container created by
 * InitializeComponent.
 */
using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.Runtime.InteropServices;
using System.Collections;
using System.Text;

namespace brideRia
{
    /// <summary>
    /// RunInstaller(true) marks this class to be created and run by installer tools such as
    /// InstallUtil or a setup project's custom actions.
    /// </summary>
    [RunInstaller(true)]
    public class IcamnetInstaller : Installer
    {

        /// <summary>
        /// Capacity in characters of the buffer that SHGetFolderPath writes the path into.
        /// </summary>
        const int MAX_PATH = 260; //needed for SHGetFolderPath call

        private IContainer components;

        [DllImport("shell32.dll", CharSet = CharSet.Unicode)] //vista+ (preferred)
        static extern uint SHGetKnownFolderPath([In]ref Guid rfid, uint dwFlags, IntPtr hToken, out StringBuilder path);

        [DllImport("shell32.dll")] // old deprecated style < VISTA
        static extern int SHGetFolderPath(IntPtr hwndOwner, int nFolder, IntPtr hToken, uint dwFlags, [Out]StringBuilder pszPath);

        /// <summary>
        /// Returns a shared folder path. The known-folder call is tried first; if that call throws,
        /// the CSIDL call writes into the same preallocated StringBuilder instead. An exception
        /// from the fallback call is not caught here.
        /// </summary>
        public string GetAllUsersSpecialPath(Guid rfid, int csidl)
        {
            StringBuilder sw = new StringBuilder(MAX_PATH);
            try
            {
                SHGetKnownFolderPath(ref rfid, 0, IntPtr.Zero, out sw);
            }
            catch { SHGetFolderPath(IntPtr.Zero, csidl, IntPtr.Zero, 0, sw); }
            return sw.ToString();
        }

        /// <summary>
        /// Known-folder identifiers; each is paired with the CSIDL value below it, which
        /// GetAllUsersSpecialPath uses as the fallback.
        /// </summary>
        Guid FOLDERID_PublicStartMenu = new Guid(0xA4115719, 0xD62E, 0x491D, 0xAA, 0x7C, 0xE7, 0x4B, 0x8B, 0xE3, 0xB0, 0x67);
        Guid FOLDERID_PublicDesktop = new Guid(0xC4AA340D, 0xF20F, 0x4863, 0xAF, 0xEF, 0xF8, 0x7E, 0xF2, 0xE6, 0xBA, 0x25);

        int CSIDL_COMMON_STARTMENU = 0x0016; //All Users\Start Menu
        int CSIDL_COMMON_DESKTOPDIRECTORY = 0x0019; //All Users\Desktop

        public IcamnetInstaller()
        {
            InitializeComponent();
        }

        public override void Commit(IDictionary savedState)
        {
            base.Commit(savedState);
        }

        protected override void OnBeforeUninstall(IDictionary savedState)
        {
            // Calling the base first raises the BeforeUninstall event before any shortcut is
            // removed.
            base.OnBeforeUninstall(savedState);
            // Only an AllUsers value of exactly "1" targets the shared folders; any other value,
            // or no parameter at all, targets the current user's folders.
            String fileName;

            //  Nettoyage du raccourci sur le bureau
            if (this.Context.Parameters["AllUsers"] == "1")
                fileName = GetAllUsersSpecialPath(FOLDERID_PublicDesktop, CSIDL_COMMON_DESKTOPDIRECTORY) + @"\iCAMNet.lnk";
            else
                fileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) + @"\iCAMNet.lnk";
            // Deletion errors are swallowed, so a missing or locked shortcut does not abort the
            // uninstall.
            try { System.IO.File.Delete(fileName); }
            catch { }


            //  Nettoyage du raccourci du menu programme
            if (this.Context.Parameters["AllUsers"] == "1")
                fileName = GetAllUsersSpecialPath(FOLDERID_PublicStartMenu, CSIDL_COMMON_STARTMENU) + @"\iCAMNet\iCAMNet.lnk";
            else
                fileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.StartMenu) + @"\iCAMNet\iCAMNet.lnk";
            // The folder is deleted after the shortcut, without recursion, so it stays in place if
            // it still holds other files; that error is also swallowed.
            try { System.IO.File.Delete(fileName); System.IO.Directory.Delete(System.IO.Path.GetDirectoryName(fileName)); }
            catch { }
        }

        protected override void Dispose(bool disposing)
        {
            // The container is released only on an explicit Dispose, not from a finalizer.
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
    }
}
