/* Stand-in for the few Windows user32 calls the parts make (GetForegroundWindow, GetWindowText,
 * GetWindowRect, LockWindowUpdate, GetDesktopWindow, GetWindow, SetWindowPos), for Mono's WinForms on
 * X11, where a window handle is an X window.
 * Without a window manager (Xvfb) X keeps no foreground window, so the top-most mapped top-level
 * window stands for it. It also stands in for kernel32's ini-file calls the parts declare
 * (GetPrivateProfileString[A], GetPrivateProfileIntA, GetPrivateProfileSectionNamesA,
 * WritePrivateProfileStringA, WritePrivateProfileSectionA), reading and writing the ini file itself.
 * Built by user32.targets into each output folder; each part's dll.config (user32.dll.config) maps
 * user32, and those kernel32 calls by name, here. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <string.h>

typedef struct { int left, top, right, bottom; } RECT;

static Display *display;
static int failed;

static int ignore_error(Display *d, XErrorEvent *e) { failed = 1; return 0; }

/* Opens the display once and lets X errors of a window already gone fail the call, not the process. */
static XErrorHandler begin(void)
{
    if (!display) display = XOpenDisplay(NULL);
    failed = 0;
    return display ? XSetErrorHandler(ignore_error) : NULL;
}

static int end(XErrorHandler previous)
{
    XSync(display, False);
    XSetErrorHandler(previous);
    return !failed;
}

static Window parent_of(Window w, Window *root)
{
    Window parent = 0, *children = NULL;
    unsigned int count;
    if (!XQueryTree(display, w, root, &parent, &children, &count)) return 0;
    if (children) XFree(children);
    return parent;
}

/* The window a form's handle names is the client area inside the top-level window that holds the title. */
void *GetForegroundWindow(void)
{
    XErrorHandler previous = begin();
    Window root, parent, *children = NULL, found = 0;
    unsigned int count, i;
    XWindowAttributes attributes;
    if (!display) return NULL;
    if (XQueryTree(display, DefaultRootWindow(display), &root, &parent, &children, &count)) {
        for (i = count; i-- > 0 && !found;)
            if (XGetWindowAttributes(display, children[i], &attributes) && attributes.map_state == IsViewable) {
                Window *inner = NULL, r, p;
                unsigned int n;
                found = children[i];
                if (XQueryTree(display, found, &r, &p, &inner, &n) && n > 0) found = inner[0];
                if (inner) XFree(inner);
            }
        if (children) XFree(children);
    }
    end(previous);
    return (void *)found;
}

static int window_text(Window w, char *text, int size)
{
    XErrorHandler previous;
    char *name = NULL;
    Window root, parent;
    if (size <= 0) return 0;
    text[0] = 0;
    previous = begin();
    if (!display) return 0;
    if (!XFetchName(display, w, &name) || !name) {
        parent = parent_of(w, &root);
        if (parent && parent != root && parent_of(parent, &root) == root) XFetchName(display, parent, &name);
    }
    if (name) { strncpy(text, name, size - 1); text[size - 1] = 0; XFree(name); }
    if (!end(previous)) text[0] = 0;
    return strlen(text);
}

int GetWindowText(void *hwnd, char *text, int size) { return window_text((Window)hwnd, text, size); }
int GetWindowTextA(void *hwnd, char *text, int size) { return window_text((Window)hwnd, text, size); }

/* A control's handle is its client area; the window around it holds the border, as Windows counts it
 * (for a form, the top-level window). */
static Window frame_of(Window w)
{
    Window root, parent = parent_of(w, &root);
    return parent && parent != root ? parent : w;
}

int GetWindowRect(void *hwnd, RECT *rect)
{
    XErrorHandler previous = begin();
    XWindowAttributes attributes;
    Window child, w;
    int x = 0, y = 0;
    if (!display) return 0;
    w = frame_of((Window)hwnd);
    if (XGetWindowAttributes(display, w, &attributes) &&
        XTranslateCoordinates(display, w, attributes.root, 0, 0, &x, &y, &child)) {
        rect->left = x; rect->top = y;
        rect->right = x + attributes.width; rect->bottom = y + attributes.height;
    }
    return end(previous);
}

/* Mono's WinForms paints on its own; locking a window against redraw has nothing to hold back. */
int LockWindowUpdate(void *hwnd) { return 1; }

/* The desktop window, whose children are the top-level windows, is the X root window. */
void *GetDesktopWindow(void)
{
    XErrorHandler previous = begin();
    Window root;
    if (!display) return NULL;
    root = DefaultRootWindow(display);
    end(previous);
    return (void *)root;
}

#define GW_HWNDNEXT 2
#define GW_CHILD 5

/* Windows orders a window's children top first, X bottom first: GW_CHILD is the top-most child,
 * GW_HWNDNEXT the sibling just below; no caller asks for the other relations. */
void *GetWindow(void *hwnd, int command)
{
    XErrorHandler previous = begin();
    Window root, parent, of, *children = NULL, w = (Window)hwnd, found = 0;
    unsigned int count, i;
    if (!display) return NULL;
    of = command == GW_CHILD ? w : command == GW_HWNDNEXT ? parent_of(w, &root) : 0;
    if (of && XQueryTree(display, of, &root, &parent, &children, &count)) {
        if (command == GW_CHILD && count > 0) found = children[count - 1];
        for (i = 1; command == GW_HWNDNEXT && i < count; i++) if (children[i] == w) found = children[i - 1];
    }
    if (children) XFree(children);
    return end(previous) ? (void *)found : NULL;
}

#define HWND_TOPMOST -1
#define SWP_NOZORDER 0x4

/* The callers keep place and size (SWP_NOMOVE | SWP_NOSIZE) and make a window top-most or not
 * top-most. Top-most raises its top-level window over all others; with no window manager (Xvfb)
 * nothing keeps it there once another is raised or shown, so no window stays top-most, and not
 * top-most leaves the stacking as Windows leaves that of a window that is not top-most. */
int SetWindowPos(void *hwnd, int after, int x, int y, int cx, int cy, unsigned int flags)
{
    XErrorHandler previous = begin();
    Window w;
    if (!display) return 0;
    w = frame_of((Window)hwnd);
    if (after == HWND_TOPMOST && !(flags & SWP_NOZORDER)) XRaiseWindow(display, w);
    return end(previous);
}

/* kernel32's private-profile (ini file) calls, as Windows reads and writes them: [sections] of
 * key=value lines, names matched without regard to case, '\' taken as the path separator. */
#include <stdio.h>
#include <stdlib.h>
#include <strings.h>
#include <ctype.h>

typedef struct { char **lines; int count; } ini_file;

static char *ini_path(const char *file)
{
    char *path = strdup(file), *c;
    for (c = path; *c; c++) if (*c == '\\') *c = '/';
    return path;
}

static void ini_load(const char *file, ini_file *ini)
{
    char *path = ini_path(file), *line = NULL;
    size_t size = 0;
    ssize_t length;
    FILE *f = fopen(path, "r");
    ini->lines = NULL; ini->count = 0;
    free(path);
    if (!f) return;
    while ((length = getline(&line, &size, f)) >= 0) {
        while (length > 0 && (line[length - 1] == '\n' || line[length - 1] == '\r')) line[--length] = 0;
        ini->lines = realloc(ini->lines, (ini->count + 1) * sizeof(char *));
        ini->lines[ini->count++] = strdup(line);
    }
    free(line);
    fclose(f);
}

static int ini_save(const char *file, ini_file *ini)
{
    char *path = ini_path(file);
    FILE *f = fopen(path, "w");
    int i;
    free(path);
    if (!f) return 0;
    for (i = 0; i < ini->count; i++) fprintf(f, "%s\r\n", ini->lines[i]);
    return fclose(f) == 0;
}

static void ini_free(ini_file *ini)
{
    int i;
    for (i = 0; i < ini->count; i++) free(ini->lines[i]);
    free(ini->lines);
}

/* The trimmed part of text from start to end, into out. */
static const char *trimmed(const char *start, const char *end, char *out, int size)
{
    int n;
    while (start < end && isspace((unsigned char)*start)) start++;
    while (end > start && isspace((unsigned char)end[-1])) end--;
    n = end - start < size - 1 ? end - start : size - 1;
    memcpy(out, start, n); out[n] = 0;
    return out;
}

/* A line's section name, or NULL where it is no section header. */
static const char *section_name(const char *line, char *name, int size)
{
    const char *close;
    while (isspace((unsigned char)*line)) line++;
    if (*line != '[' || !(close = strchr(line, ']'))) return NULL;
    return trimmed(line + 1, close, name, size);
}

/* A line's key name (and where its value starts), or NULL where it holds none. */
static const char *key_name(const char *line, char *name, int size, const char **value)
{
    const char *equals = strchr(line, '=');
    char section[4];
    if (!equals || section_name(line, section, sizeof section) || *line == ';') return NULL;
    if (value) *value = equals + 1;
    return trimmed(line, equals, name, size);
}

static int find_section(ini_file *ini, const char *section)
{
    char name[1024];
    int i;
    for (i = 0; i < ini->count; i++)
        if (section_name(ini->lines[i], name, sizeof name) && !strcasecmp(name, section)) return i;
    return -1;
}

static int section_end(ini_file *ini, int header)
{
    char name[4];
    int i;
    for (i = header + 1; i < ini->count && !section_name(ini->lines[i], name, sizeof name); i++);
    return i;
}

static int find_key(ini_file *ini, int header, const char *key)
{
    char name[1024];
    int i, end = section_end(ini, header);
    for (i = header + 1; i < end; i++)
        if (key_name(ini->lines[i], name, sizeof name, NULL) && !strcasecmp(name, key)) return i;
    return -1;
}

/* Names one after another, each ended by a null and the list by another; where they don't fit, the
 * last is cut short and the length is size - 2, as Windows returns it. */
static int add_name(char *buffer, int size, int *used, const char *name)
{
    int n = strlen(name);
    if (size < 2) return 0;
    if (*used + n + 2 > size) n = size - 2 - *used;
    if (n < 0) return 0;
    memcpy(buffer + *used, name, n);
    *used += n; buffer[(*used)++] = 0; buffer[*used] = 0;
    return *used + 1 < size || n == (int)strlen(name);
}

static int list_names(ini_file *ini, const char *section, char *buffer, int size)
{
    char name[1024];
    int i, used = 0, header = section ? find_section(ini, section) : -1, fits = 1;
    if (size > 0) buffer[0] = 0;
    if (size > 1) buffer[1] = 0;
    if (!section) {
        for (i = 0; i < ini->count && fits; i++)
            if (section_name(ini->lines[i], name, sizeof name)) fits = add_name(buffer, size, &used, name);
    } else if (header >= 0) {
        int end = section_end(ini, header);
        for (i = header + 1; i < end && fits; i++)
            if (key_name(ini->lines[i], name, sizeof name, NULL)) fits = add_name(buffer, size, &used, name);
    }
    return fits ? used : size - 2;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback,
                             char *buffer, int size, const char *file)
{
    ini_file ini;
    char value[32768];
    const char *start = NULL;
    int line, n;
    if (!buffer || size <= 0) return 0;
    ini_load(file, &ini);
    if (!section || !key) {
        n = list_names(&ini, section, buffer, size);
    } else {
        line = find_section(&ini, section);
        if (line >= 0 && (line = find_key(&ini, line, key)) >= 0) {
            key_name(ini.lines[line], value, sizeof value, &start);
            trimmed(start, start + strlen(start), value, sizeof value);
            n = strlen(value);
            if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
                memmove(value, value + 1, n - 2); value[n - 2] = 0;
            }
        } else {
            trimmed(fallback ? fallback : "", (fallback ? fallback : "") + strlen(fallback ? fallback : ""), value, sizeof value);
        }
        n = strlen(value) < (size_t)size ? (int)strlen(value) : size - 1;
        memcpy(buffer, value, n); buffer[n] = 0;
    }
    ini_free(&ini);
    return n;
}

int GetPrivateProfileString(const char *section, const char *key, const char *fallback,
                            char *buffer, int size, const char *file)
{
    return GetPrivateProfileStringA(section, key, fallback, buffer, size, file);
}

int GetPrivateProfileIntA(const char *section, const char *key, int fallback, const char *file)
{
    char value[64];
    if (!GetPrivateProfileStringA(section, key, "", value, sizeof value, file)) return fallback;
    return isdigit((unsigned char)value[0]) || value[0] == '-' ? atoi(value) : 0;
}

int GetPrivateProfileSectionNamesA(char *buffer, int size, const char *file)
{
    return buffer && size > 0 ? GetPrivateProfileStringA(NULL, NULL, NULL, buffer, size, file) : 0;
}

static void remove_lines(ini_file *ini, int from, int to)
{
    int i;
    for (i = from; i < to; i++) free(ini->lines[i]);
    memmove(ini->lines + from, ini->lines + to, (ini->count - to) * sizeof(char *));
    ini->count -= to - from;
}

static void insert_line(ini_file *ini, int at, char *line)
{
    ini->lines = realloc(ini->lines, (ini->count + 1) * sizeof(char *));
    memmove(ini->lines + at + 1, ini->lines + at, (ini->count - at) * sizeof(char *));
    ini->lines[at] = line;
    ini->count++;
}

static char *joined(const char *a, const char *between, const char *b)
{
    char *line = malloc(strlen(a) + strlen(between) + strlen(b) + 1);
    sprintf(line, "%s%s%s", a, between, b);
    return line;
}

/* Adds the section at the end where it is missing; returns its header line. */
static int add_section(ini_file *ini, const char *section)
{
    int header = find_section(ini, section);
    if (header >= 0) return header;
    insert_line(ini, ini->count, joined("[", section, "]"));
    return ini->count - 1;
}

/* No key removes the section, no value the key; else the key is set, added with its section where
 * missing. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    ini_file ini;
    int header, line, ok;
    if (!section || !file) return 0;
    ini_load(file, &ini);
    header = find_section(&ini, section);
    if (!key) {
        if (header >= 0) remove_lines(&ini, header, section_end(&ini, header));
    } else if (!value) {
        if (header >= 0 && (line = find_key(&ini, header, key)) >= 0) remove_lines(&ini, line, line + 1);
    } else {
        header = add_section(&ini, section);
        line = find_key(&ini, header, key);
        if (line >= 0) { free(ini.lines[line]); ini.lines[line] = joined(key, "=", value); }
        else insert_line(&ini, section_end(&ini, header), joined(key, "=", value));
    }
    ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}

/* The section's lines become the given key=value strings (each ended by a null, the list by
 * another); no strings remove the section. */
int WritePrivateProfileSectionA(const char *section, const char *strings, const char *file)
{
    ini_file ini;
    int header, at, ok;
    if (!section || !file) return 0;
    ini_load(file, &ini);
    header = find_section(&ini, section);
    if (!strings) {
        if (header >= 0) remove_lines(&ini, header, section_end(&ini, header));
    } else {
        header = add_section(&ini, section);
        remove_lines(&ini, header + 1, section_end(&ini, header));
        for (at = header + 1; *strings; strings += strlen(strings) + 1) insert_line(&ini, at++, strdup(strings));
    }
    ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}
