/* Stands in for the part of shlobj.h that user32.c and shell32.c share: the folder dialog's
 * window, to which the dialog's callback sends its BFFM_* messages. */
#define BROWSE_HWND ((intptr_t)0x7B5F0001)
intptr_t browse_message(int msg, uintptr_t wParam, intptr_t lParam);
