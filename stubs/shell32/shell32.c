/* Stand-in for Windows' shell32 drop calls (host code this machine lacks). Mono delivers dropped
   files through the controls' DragDrop events, never as WM_DROPFILES, so there is nothing to
   register and no drop handle holds files. */
#include <stdint.h>

void DragAcceptFiles(void *hwnd, int32_t accept) { (void)hwnd; (void)accept; }

int32_t DragQueryFile(void *hdrop, int32_t index, void *name, int32_t size)
{
    (void)hdrop; (void)index; (void)name; (void)size;
    return 0;
}

void DragFinish(void *hdrop) { (void)hdrop; }
