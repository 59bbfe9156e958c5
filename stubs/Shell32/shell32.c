/* Stand-in for the shell32.dll file-drop calls of DncnetEdit (frmMain.vb), mapped by a dllmap in
   DncnetEdit.exe.config. Under Mono on X11 no shell posts WM_DROPFILES, so there is nothing to
   register: DragAcceptFiles accepts and does nothing, and a drop handle never holds files. */
#include <stdint.h>

int64_t DragAcceptFiles(void *hwnd, int32_t accept) { (void)hwnd; (void)accept; return 0; }

int32_t DragQueryFile(void *hdrop, int32_t ifile, char *fname, int32_t fnsize)
{
    (void)hdrop; (void)ifile;
    if (fname != 0 && fnsize > 0) fname[0] = 0;
    return 0;
}

void DragFinish(void *hdrop) { (void)hdrop; }
