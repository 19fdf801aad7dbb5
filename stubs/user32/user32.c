/* Stand-in for the user32 window functions that Form1 calls, and for the other program's open
 * dialogs: Windows' window manager and that program do not exist here. The open windows are read
 * from the text file named by the environment variable USER32_WINDOWS, anew on each FindWindowA
 * call. One line a top-level window, "class|title"; under it, indented lines for its child
 * windows, "caption|entry|entry|...", the entries being those of a list box child. A window's
 * handle is its place in the file, counted from 1. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_WINDOWS 256
#define MAX_LINE 4096
#define MAX_FIELDS 512

#define GW_HWNDNEXT 2
#define GW_CHILD 5
#define WM_GETTEXT 13
#define WM_GETTEXTLENGTH 14
#define LB_GETTEXT 393
#define LB_GETTEXTLEN 394
#define LB_GETCOUNT 395
#define LB_ERR (-1)

static struct window {
    intptr_t parent; /* 0 for a top-level window */
    int field_count;
    char *fields[MAX_FIELDS];
    char line[MAX_LINE];
} windows[MAX_WINDOWS];
static int window_count;

static void read_windows(void)
{
    const char *path = getenv("USER32_WINDOWS");
    FILE *file = path ? fopen(path, "r") : NULL;
    intptr_t top = 0;
    window_count = 0;
    if (!file)
        return;
    while (window_count < MAX_WINDOWS && fgets(windows[window_count].line, MAX_LINE, file)) {
        struct window *w = &windows[window_count];
        char *s = w->line;
        size_t indent = strspn(s, " \t");
        s[strcspn(s, "\r\n")] = 0;
        s += indent;
        if (!*s || (indent && !top))
            continue;
        w->parent = indent ? top : 0;
        if (!indent)
            top = window_count + 1;
        w->field_count = 0;
        for (;;) {
            w->fields[w->field_count++] = s;
            s = strchr(s, '|');
            if (!s || w->field_count == MAX_FIELDS)
                break;
            *s++ = 0;
        }
        window_count++;
    }
    fclose(file);
}

static struct window *window_of(intptr_t hwnd)
{
    return hwnd >= 1 && hwnd <= window_count ? &windows[hwnd - 1] : NULL;
}

static const char *text_of(const struct window *w)
{
    return w->parent ? w->fields[0] : w->field_count > 1 ? w->fields[1] : "";
}

/* The entries of a list box child, or NULL past its end. */
static const char *entry_of(const struct window *w, int index)
{
    return w->parent && index >= 0 && index < w->field_count - 1 ? w->fields[index + 1] : NULL;
}

int FindWindowA(const char *class_name, const char *window_name)
{
    read_windows();
    for (int i = 0; i < window_count; i++)
        if (!windows[i].parent && windows[i].field_count > 1 && !strcmp(windows[i].fields[0], class_name)
            && !strcmp(windows[i].fields[1], window_name))
            return i + 1;
    return 0;
}

intptr_t GetWindow(intptr_t hwnd, unsigned int command)
{
    struct window *w = window_of(hwnd);
    if (!w || (command != GW_CHILD && command != GW_HWNDNEXT))
        return 0;
    /* Children follow their parent, so the first child and the next sibling both lie after it. */
    intptr_t parent = command == GW_CHILD ? hwnd : w->parent;
    for (intptr_t next = hwnd; next < window_count; next++)
        if (windows[next].parent == parent)
            return next + 1;
    return 0;
}

intptr_t SendMessage(intptr_t hwnd, int message, int wparam, char *lparam)
{
    struct window *w = window_of(hwnd);
    if (!w)
        return 0;
    const char *text = text_of(w);
    if (message == WM_GETTEXTLENGTH)
        return strlen(text);
    if (message != WM_GETTEXT || wparam <= 0)
        return 0;
    size_t length = strlen(text);
    if (length > (size_t)wparam - 1)
        length = wparam - 1;
    memcpy(lparam, text, length);
    lparam[length] = 0;
    return length;
}

int SendMessageA(intptr_t hwnd, int message, int wparam, char *lparam)
{
    struct window *w = window_of(hwnd);
    if (!w)
        return 0;
    if (message == LB_GETCOUNT)
        return w->parent ? w->field_count - 1 : 0;
    if (message != LB_GETTEXTLEN && message != LB_GETTEXT)
        return 0;
    const char *entry = entry_of(w, wparam);
    if (!entry)
        return LB_ERR;
    if (message == LB_GETTEXT)
        strcpy(lparam, entry);
    return strlen(entry);
}
