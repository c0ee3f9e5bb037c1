/*
 * Stand-in for the Windows entry points the programs declare and call, for Mono on Linux.
 * Each program's App.config maps the DLL names it declares to this library with <dllmap>.
 *   kernel32: GetPrivateProfileStringA, WritePrivateProfileStringA (real INI files)
 *   shell32:  SHGetFileInfo (a blank 16x16 icon and the display name computed from the path)
 *   user32:   SendMessageA (handed to Mono's Windows Forms; a press on the caption moves the window),
 *             ReleaseCapture (lets go of the mouse that Mono's Windows Forms holds)
 */
#include <X11/Xlib.h>
#include <ctype.h>
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

/* ---- INI files ---- */

/* The file name arrives with backslashes; native code gets no MONO_IOMAP. */
static char *unix_path(const char *name)
{
    char *p = strdup(name), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Reads the whole file as lines; returns the count, 0 when absent. */
static int read_lines(const char *file, char ***lines)
{
    char buf[4096];
    int n = 0;
    FILE *f = fopen(file, "r");
    *lines = NULL;
    if (!f) return 0;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        *lines = realloc(*lines, sizeof(char *) * (n + 1));
        (*lines)[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

/* Index of the line "[section]", or -1. */
static int find_section(char **lines, int n, const char *section)
{
    int i;
    for (i = 0; i < n; i++) {
        char *copy = strdup(lines[i]), *t = trim(copy);
        size_t len = strlen(t);
        int hit = len >= 2 && t[0] == '[' && t[len - 1] == ']' &&
                  len - 2 == strlen(section) && strncasecmp(t + 1, section, len - 2) == 0;
        free(copy);
        if (hit) return i;
    }
    return -1;
}

/* Index of "key=value" within the section that starts after line 'from', or -1; *end gets the section's end. */
static int find_key(char **lines, int n, int from, const char *key, int *end)
{
    int i;
    for (i = from + 1; i < n; i++) {
        char *copy = strdup(lines[i]), *t = trim(copy), *eq = strchr(t, '=');
        int hit = 0;
        if (t[0] == '[') { free(copy); break; }
        if (eq) {
            *eq = 0;
            hit = strcasecmp(trim(t), key) == 0;
        }
        free(copy);
        if (hit) { *end = i; return i; }
    }
    *end = i;
    return -1;
}

static void free_lines(char **lines, int n)
{
    while (n > 0) free(lines[--n]);
    free(lines);
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char **lines, *path = unix_path(file);
    const char *value = def ? def : "";
    char *copy = NULL;
    int n = read_lines(path, &lines), s = find_section(lines, n, app), end, k, len;
    free(path);
    if (s >= 0 && (k = find_key(lines, n, s, key, &end)) >= 0) {
        copy = strdup(strchr(lines[k], '=') + 1);
        value = trim(copy);
    }
    if (size <= 0) { free(copy); free_lines(lines, n); return 0; }
    len = (int)strlen(value);
    if (len > size - 1) len = size - 1;
    memcpy(ret, value, len);
    ret[len] = 0;
    free(copy);
    free_lines(lines, n);
    return len;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char **lines, *path = unix_path(file);
    int n = read_lines(path, &lines), s = find_section(lines, n, app), end, k, i;
    char *entry = malloc(strlen(key) + strlen(value ? value : "") + 2);
    FILE *f;
    sprintf(entry, "%s=%s", key, value ? value : "");
    f = fopen(path, "w");
    free(path);
    if (!f) { free(entry); free_lines(lines, n); return 0; }
    if (s < 0) {
        for (i = 0; i < n; i++) fprintf(f, "%s\n", lines[i]);
        fprintf(f, "[%s]\n%s\n", app, entry);
    } else {
        k = find_key(lines, n, s, key, &end);
        for (i = 0; i < n; i++) {
            if (i == k) { fprintf(f, "%s\n", entry); continue; }
            fprintf(f, "%s\n", lines[i]);
            if (k < 0 && i == end - 1) fprintf(f, "%s\n", entry);
        }
    }
    fclose(f);
    free(entry);
    free_lines(lines, n);
    return 1;
}

/* ---- shell32 ---- */

#define SHGFI_ICON 0x100
#define SHGFI_DISPLAYNAME 0x200

typedef struct {
    void *hIcon;
    int iIcon;
    int dwAttributes;
    char szDisplayName[260];
    char szTypeName[80];
} SHFILEINFO;

/* Under Mono an icon handle is a libgdiplus bitmap: a blank 16x16 one. */
static void *blank_icon(void)
{
    static int (*create)(int, int, int, int, void *, void **);
    void *bitmap = NULL;
    if (!create) {
        void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY);
        if (!gdiplus) gdiplus = dlopen("libgdiplus.so", RTLD_LAZY);
        if (gdiplus) create = (int (*)(int, int, int, int, void *, void **))dlsym(gdiplus, "GdipCreateBitmapFromScan0");
    }
    if (create) create(16, 16, 0, 0x26200A /* PixelFormat32bppARGB */, NULL, &bitmap);
    return bitmap;
}

/* A drive root (a mount point here) is written in brackets, as Windows writes "(C:)"; anything else by its own name. */
static void display_name(const char *path, char *out, size_t size)
{
    char *p = unix_path(path), *parent, *base;
    size_t len = strlen(p);
    struct stat self, up;
    int root;
    while (len > 1 && p[len - 1] == '/') p[--len] = 0;
    parent = malloc(len + 4);
    sprintf(parent, "%s/..", p);
    root = (len == 2 && p[1] == ':') ||
           (stat(p, &self) == 0 && stat(parent, &up) == 0 && (self.st_dev != up.st_dev || self.st_ino == up.st_ino));
    base = strrchr(p, '/');
    if (root) snprintf(out, size, "(%s)", p);
    else snprintf(out, size, "%s", base ? base + 1 : p);
    free(parent);
    free(p);
}

void *SHGetFileInfo(const char *path, unsigned attributes, SHFILEINFO *psfi, unsigned size, unsigned flags)
{
    (void)attributes;
    (void)size;
    if (flags & SHGFI_ICON) psfi->hIcon = blank_icon();
    if (flags & SHGFI_DISPLAYNAME) display_name(path ? path : "", psfi->szDisplayName, sizeof psfi->szDisplayName);
    return (void *)1;
}

/* ---- user32 ---- */

/* Mono's embedding API, resolved from the running mono process. */
void *mono_domain_get(void);
void *mono_threads_attach_coop(void *domain, void **dummy);
void mono_threads_detach_coop(void *cookie, void **dummy);
void *mono_assembly_load_with_partial_name(const char *name, int *status);
void *mono_assembly_get_image(void *assembly);
void *mono_class_from_name(void *image, const char *name_space, const char *name);
void *mono_class_get_method_from_name(void *klass, const char *name, int param_count);
void *mono_runtime_invoke(void *method, void *obj, void **params, void **exc);
void *mono_object_unbox(void *obj);

/* A static method of System.Windows.Forms.XplatUI; called only between attach_coop and detach_coop. */
static void *xplatui(const char *name, int param_count)
{
    int status;
    void *assembly = mono_assembly_load_with_partial_name("System.Windows.Forms", &status);
    void *klass = assembly ? mono_class_from_name(mono_assembly_get_image(assembly), "System.Windows.Forms", "XplatUI") : NULL;
    return klass ? mono_class_get_method_from_name(klass, name, param_count) : NULL;
}

/* While the left button is down, has the window manager move the top-level window that holds
   'window' (an X window under Mono) with the pointer until the button is released. The display is
   opened once, since the programs send this on every mouse move over the form. */
static void move_with_pointer(Window window)
{
    static Display *display;
    static Atom wm_state;
    Window root, parent, child, *children;
    Atom type;
    int x, y, wx, wy, format;
    unsigned int count, mask;
    unsigned long items, after;
    unsigned char *data;
    XEvent event;
    if (!display) {
        if (!(display = XOpenDisplay(NULL))) return;
        wm_state = XInternAtom(display, "WM_STATE", False);
    }
    if (XQueryPointer(display, DefaultRootWindow(display), &root, &child, &x, &y, &wx, &wy, &mask) && (mask & Button1Mask)) {
        /* The window manager marks the windows it manages with WM_STATE. */
        while (window != root) {
            data = NULL;
            type = None;
            XGetWindowProperty(display, window, wm_state, 0, 0, False, AnyPropertyType, &type, &format, &items, &after, &data);
            if (data) XFree(data);
            if (type != None || !XQueryTree(display, window, &root, &parent, &children, &count)) break;
            if (children) XFree(children);
            window = parent;
        }
        if (window != root) {
            memset(&event, 0, sizeof event);
            event.xclient.type = ClientMessage;
            event.xclient.window = window;
            event.xclient.message_type = XInternAtom(display, "_NET_WM_MOVERESIZE", False);
            event.xclient.format = 32;
            event.xclient.data.l[0] = x;
            event.xclient.data.l[1] = y;
            event.xclient.data.l[2] = 8; /* move */
            event.xclient.data.l[3] = 1; /* left button */
            event.xclient.data.l[4] = 1; /* from an application */
            XSendEvent(display, root, False, SubstructureRedirectMask | SubstructureNotifyMask, &event);
            XFlush(display);
        }
    }
}

/* Hands the message to System.Windows.Forms.XplatUI.SendMessage, so every NativeWindow on hwnd sees it. */
intptr_t SendMessageA(intptr_t hwnd, int msg, int wParam, intptr_t lParam)
{
    static void *method;
    intptr_t wide = wParam, answer = 0;
    void *args[4] = { &hwnd, &msg, &wide, &lParam }, *exc = NULL, *result, *cookie, *dummy;
    if (!hwnd) return 0;
    cookie = mono_threads_attach_coop(mono_domain_get(), &dummy);
    if (!method) method = xplatui("SendMessage", 4);
    if (method) {
        result = mono_runtime_invoke(method, NULL, args, &exc);
        if (result && !exc) answer = *(intptr_t *)mono_object_unbox(result);
    }
    mono_threads_detach_coop(cookie, &dummy);
    if (msg == 0xA1 /* WM_NCLBUTTONDOWN */ && wParam == 2 /* HTCAPTION */) move_with_pointer((Window)hwnd);
    return answer;
}

int ReleaseCapture(void)
{
    static void *method;
    intptr_t none = 0;
    void *args[1] = { &none }, *exc = NULL, *cookie, *dummy;
    cookie = mono_threads_attach_coop(mono_domain_get(), &dummy);
    if (!method) method = xplatui("UngrabWindow", 1);
    if (method) mono_runtime_invoke(method, NULL, args, &exc);
    mono_threads_detach_coop(cookie, &dummy);
    return 1;
}
