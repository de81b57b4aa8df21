/* Stand-in for the two scroll-position functions of Windows' user32.dll (GetScrollPos, SetScrollPos)
   that xListView calls. Mono maps user32.dll to this library (dllmap in app.config). There are no
   native scroll bars here, so the position is only kept per window and bar in a small table. */

#define SLOTS 64

static struct { void *hwnd; int bar; int pos; } slots[SLOTS];

/* Returns the slot of the window and bar, taking a free one (or the last) if there is none yet. */
static int find(void *hwnd, int nBar)
{
    int i;
    for (i = 0; i < SLOTS; i++)
        if (slots[i].hwnd == hwnd && slots[i].bar == nBar) return i;
    for (i = 0; i < SLOTS - 1 && slots[i].hwnd; i++) ;
    slots[i].hwnd = hwnd;
    slots[i].bar = nBar;
    slots[i].pos = 0;
    return i;
}

int GetScrollPos(void *hwnd, int nBar)
{
    return slots[find(hwnd, nBar)].pos;
}

/* Sets the position and returns the previous one. */
int SetScrollPos(void *hwnd, int nBar, int nPos, int bRedraw)
{
    int i = find(hwnd, nBar), old = slots[i].pos;
    (void)bRedraw;
    slots[i].pos = nPos;
    return old;
}
