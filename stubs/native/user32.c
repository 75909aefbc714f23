/* Stand-in for the Windows user32.dll (host desktop): the functions the Visual Basic code declares,
 * answering as an idle desktop would (no key down, no window under the cursor, window calls accepted).
 * It keeps a small table of windows so that SetParent/ShowWindow/Get-SetWindowLong/SetFocus are
 * remembered; FindWindowEx and IsWindowVisible let the host stand-in find what was parented where. */
#include <string.h>

#define MAXWIN 256
typedef struct { long long hwnd, parent, style, exstyle; int visible; } WIN;
static WIN wins[MAXWIN];
static int nwins;
static long long focus;

static WIN *win(long long hwnd)
{
    int i;
    if (hwnd == 0) return 0;
    for (i = 0; i < nwins; i++)
        if (wins[i].hwnd == hwnd) return &wins[i];
    if (nwins == MAXWIN) { memmove(wins, wins + 1, sizeof(WIN) * (MAXWIN - 1)); nwins--; }
    memset(&wins[nwins], 0, sizeof(WIN));
    wins[nwins].hwnd = hwnd;
    return &wins[nwins++];
}

/* Returns the previous parent. */
int SetParent(int hWndChild, int hWndNewParent)
{
    WIN *w = win(hWndChild);
    int old;
    if (!w) return 0;
    old = (int)w->parent;
    w->parent = hWndNewParent;
    return old;
}

long long GetParent(long long hwnd)
{
    WIN *w = win(hwnd);
    return w ? w->parent : 0;
}

/* Returns nonzero when the window was visible before (SW_HIDE = 0 hides, every other command shows). */
int ShowWindow(int hWnd, int nCmdShow)
{
    WIN *w = win(hWnd);
    int old;
    if (!w) return 0;
    old = w->visible;
    w->visible = nCmdShow != 0;
    return old;
}

int IsWindowVisible(long long hwnd)
{
    WIN *w = win(hwnd);
    return w ? w->visible : 0;
}

/* The next window after hwndChildAfter whose parent is hwndParent (class and title are not kept). */
long long FindWindowExA(long long hwndParent, long long hwndChildAfter, const char *cls, const char *title)
{
    int i, seen = hwndChildAfter == 0;
    for (i = 0; i < nwins; i++) {
        if (seen && wins[i].parent == hwndParent && hwndParent != 0) return wins[i].hwnd;
        if (wins[i].hwnd == hwndChildAfter) seen = 1;
    }
    return 0;
}

long long FindWindowExW(long long hwndParent, long long hwndChildAfter, const void *cls, const void *title)
{
    return FindWindowExA(hwndParent, hwndChildAfter, 0, 0);
}

#define GWL_STYLE (-16)
#define GWL_EXSTYLE (-20)

/* Returns the previous value. */
int SetWindowLongA(long long hWnd, long long nIndex, long long dwNewLong)
{
    WIN *w = win(hWnd);
    long long old = 0;
    if (!w) return 0;
    if (nIndex == GWL_STYLE) { old = w->style; w->style = dwNewLong; }
    else if (nIndex == GWL_EXSTYLE) { old = w->exstyle; w->exstyle = dwNewLong; }
    return (int)old;
}

long long GetWindowLongA(long long hWnd, long long nIndex)
{
    WIN *w = win(hWnd);
    if (!w) return 0;
    if (nIndex == GWL_STYLE) return w->style;
    if (nIndex == GWL_EXSTYLE) return w->exstyle;
    return 0;
}

/* The code passes its RECT by value, so nothing comes back to it; the call succeeds. */
typedef struct { long long left, top, right, bottom; } RECT;
long long GetWindowRect(long long hwnd, RECT rect)
{
    return 1;
}

/* No window lies under the cursor of an idle desktop. */
void *WindowFromPoint(int xPoint, int yPoint)
{
    return 0;
}

/* Returns the window that had the focus. */
long long SetFocus(long long hwnd)
{
    long long old = focus;
    focus = hwnd;
    return old;
}

int GetFocus(void)
{
    return (int)focus;
}

/* No key or mouse button is down. */
int GetAsyncKeyState(long long vKey)
{
    return 0;
}

/* Synthesized mouse input goes nowhere on an idle desktop. */
void mouse_event(int dwFlags, int dx, int dy, int cButtons, int dwExtraInfo)
{
}
