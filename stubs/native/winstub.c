/* Stand-in for the Windows DLL calls of the main program that have no Windows behind them here: user32 GetWindow and
   SendMessage (the read-only combo box), gdi32 GetCharWidthA (label widths) and hhctrl.ocx HtmlHelpA (help). Built
   by FENTAVEL.vbproj with the machine's C compiler into libwinstub.so and mapped with Mono's dllmap in
   FENTAVEL.exe.config. Plain behaviour: success without effect; a character width; the help file and topic printed. */
#include <stdint.h>
#include <stdio.h>

/* No child window, so the messages sent to it do nothing. */
void *GetWindow(void *hwnd, int cmd) { return 0; }

int SendMessage(void *hwnd, int msg, int wparam, int lparam) { return 0; }

/* Widths in pixels of the default 8.25 point sans-serif font: narrow, upper-case and wide characters differ. */
int GetCharWidthA(int32_t hdc, int first, int last, int32_t *widths)
{
    for (int c = first; c <= last; c++)
        *widths++ = (c == 'i' || c == 'l' || c == 'j' || c == '.' || c == ',' || c == '\'' || c == ' ' || c == '|') ? 3
                  : (c == 'm' || c == 'w' || c == 'M' || c == 'W') ? 10
                  : (c >= 'A' && c <= 'Z') ? 8 : 7;
    return 1;
}

int HtmlHelpA(void *hwnd, const char *file, int command, int topic)
{
    printf("Help: %s, topic %d\n", file, topic);
    fflush(stdout);
    return 0;
}
