/*
 * Stand-in for Windows' window functions (user32) and the trading terminal's windows.
 * Mono loads it, built as libuser32.so, for the program's Declare ... Lib "user32".
 *
 * The windows come from the text file named by ODIN_TERMINAL_FILE, read again at each call so that
 * changed prices come through; with no file there is no terminal window. Lines of the file:
 *   window=TITLE     another top-level window
 *   title=TITLE      the terminal's main window, with an MDIClient child
 *   command=ID       the terminal's copy command id (Diet 33259, Client 33442)
 *   watch=TITLE      a market-watch MDI child, holding a SysListView32
 *   any other line   a line of the last watch, copied as the file holds it
 * Handles are positions in the file's list of windows, counted from 1.
 */
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_WINDOWS 256

typedef struct {
    intptr_t parent;
    const char *cls;
    char title[256];
    char *text;
} Window;

static Window windows[MAX_WINDOWS];
static int count, command_id;

static intptr_t add(intptr_t parent, const char *cls, const char *title)
{
    if (count == MAX_WINDOWS)
        return 0;
    Window *w = &windows[count++];
    w->parent = parent;
    w->cls = cls;
    snprintf(w->title, sizeof w->title, "%s", title);
    w->text = NULL;
    return count;
}

static void append(Window *w, const char *line)
{
    size_t old = w->text ? strlen(w->text) : 0;
    w->text = realloc(w->text, old + strlen(line) + 2);
    strcpy(w->text + old, line);
    if (!strchr(line, '\n'))
        strcat(w->text, "\n");
}

static void load(void)
{
    for (int i = 0; i < count; i++)
        free(windows[i].text);
    count = command_id = 0;
    const char *path = getenv("ODIN_TERMINAL_FILE");
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f)
        return;
    char line[4096], value[4096];
    intptr_t mdi = 0, list = 0;
    while (fgets(line, sizeof line, f)) {
        const char *eq = strchr(line, '=');
        snprintf(value, sizeof value, "%s", eq ? eq + 1 : "");
        value[strcspn(value, "\r\n")] = 0;
        if (!strncmp(line, "window=", 7)) {
            add(0, "", value);
        } else if (!strncmp(line, "title=", 6)) {
            mdi = add(add(0, "", value), "MDIClient", "");
            list = 0;
        } else if (!strncmp(line, "command=", 8)) {
            command_id = atoi(value);
        } else if (!strncmp(line, "watch=", 6) && mdi) {
            list = add(add(mdi, "", value), "SysListView32", "");
        } else if (list) {
            append(&windows[list - 1], line);
        }
    }
    fclose(f);
}

/* The first child of parent (0: the top-level windows) after the window after, matching class and
 * title where they are given. */
static intptr_t find_child(intptr_t parent, intptr_t after, const char *cls, const char *title)
{
    for (int i = after; i < count; i++)
        if (windows[i].parent == parent && (!cls || !strcmp(cls, windows[i].cls)) &&
            (!title || !strcmp(title, windows[i].title)))
            return i + 1;
    return 0;
}

intptr_t FindWindowA(const char *cls, const char *title)
{
    load();
    return find_child(0, 0, cls, title);
}

intptr_t FindWindowExA(intptr_t parent, intptr_t after, const char *cls, const char *title)
{
    load();
    return find_child(parent, after, cls, title);
}

intptr_t GetWindow(intptr_t hwnd, int cmd)
{
    load();
    if (hwnd < 1 || hwnd > count)
        return 0;
    if (cmd == 2) /* GW_HWNDNEXT */
        return find_child(windows[hwnd - 1].parent, hwnd, NULL, NULL);
    if (cmd == 5) /* GW_CHILD */
        return find_child(hwnd, 0, NULL, NULL);
    return 0;
}

/* Clipboard.SetText(text) in the program, through Mono's embedding API. */
static void set_clipboard(const char *text)
{
    void *(*image_loaded)(const char *) = dlsym(RTLD_DEFAULT, "mono_image_loaded");
    void *(*class_from_name)(void *, const char *, const char *) = dlsym(RTLD_DEFAULT, "mono_class_from_name");
    void *(*method_from_name)(void *, const char *, int) = dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
    void *(*domain_get)(void) = dlsym(RTLD_DEFAULT, "mono_domain_get");
    void *(*string_new)(void *, const char *) = dlsym(RTLD_DEFAULT, "mono_string_new");
    void *(*runtime_invoke)(void *, void *, void **, void **) = dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
    void *image = image_loaded ? image_loaded("System.Windows.Forms") : NULL;
    if (!image || !class_from_name || !method_from_name || !domain_get || !string_new || !runtime_invoke)
        return;
    void *method = method_from_name(class_from_name(image, "System.Windows.Forms", "Clipboard"), "SetText", 1);
    void *args[1] = {string_new(domain_get(), text)};
    void *exception = NULL;
    runtime_invoke(method, NULL, args, &exception);
}

intptr_t SendMessageA(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    load();
    if (hwnd < 1 || hwnd > count)
        return 0;
    Window *w = &windows[hwnd - 1];
    switch (msg) {
    case 14: /* WM_GETTEXTLENGTH */
        return strlen(w->title);
    case 13: /* WM_GETTEXT: wparam is the buffer's size, with the NUL */
        if ((int)wparam <= 0)
            return 0;
        snprintf((char *)lparam, (int)wparam, "%s", w->title);
        return strlen((char *)lparam);
    case 273: /* WM_COMMAND: the copy command puts a watch's lines on the clipboard */
        if ((int)wparam == command_id && !strcmp(w->cls, "SysListView32") && w->text)
            set_clipboard(w->text);
        return 0;
    }
    return 0;
}
