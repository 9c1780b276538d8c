/* Stand-in for the Windows CE coredll.dll: only the entry points RFlex calls. */
#include <stdio.h>

/* The device plays the sound; here its file name goes to standard error, so a run can see each beep. */
int PlaySoundW(const char *name, int module, int flags)
{
    fprintf(stderr, "PlaySound %s\n", name ? name : "");
    return 1;
}

/* No other copy of the program runs. */
int FindWindow(const void *class_name, const void *window_name)
{
    return 0;
}

int SetForegroundWindow(int hwnd)
{
    return 1;
}
