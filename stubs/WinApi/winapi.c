/*
 * Stand-in for the Windows API functions the program declares (kernel32, user32, uxtheme,
 * dwmapi, shell32, winmm), which do not exist on Linux. Mono loads this library in their place
 * through the <dllmap> lines in the program's app.config (TrxClient.exe.config).
 *
 *   kernel32  GetPrivateProfileStringA / WritePrivateProfileStringA  real INI file reads/writes
 *   user32    GetAsyncKeyState    key / left mouse button state from the X server ($DISPLAY)
 *   user32    GetForegroundWindow the Form whose top-level X window has the keyboard focus
 *   user32    SendMessageA        LVM_GETCOUNTPERPAGE: rows that fit in a ListView, asked of Mono
 *   user32    RegisterHotKey / UnregisterHotKey
 *   uxtheme   SetWindowTheme      dwmapi  DwmIsCompositionEnabled
 *   shell32   SHFileOperation     deletes the files named in pFrom
 *
 * Build: gcc -shared -fPIC -O2 -o <out>/libtrxwinapi.so stubs/WinApi/winapi.c -lX11
 */
#include <dlfcn.h>
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>

/* ---------------------------------------------------------------- INI files (kernel32) --- */

static pthread_mutex_t ini_lock = PTHREAD_MUTEX_INITIALIZER;

struct line { char *s; int len; int eol; };   /* text without line end; length of line end */
struct ini { char *buf; struct line *l; int n; };

/* Windows path (backslashes) to a Linux path; caller frees. */
static char *unix_path(const char *p)
{
    char *r = strdup(p);
    for (char *c = r; *c; c++)
        if (*c == '\\') *c = '/';
    return r;
}

static void ini_load(const char *path, struct ini *f)
{
    FILE *fp = fopen(path, "rb");
    long size = 0;
    f->buf = NULL; f->l = NULL; f->n = 0;
    if (fp) {
        fseek(fp, 0, SEEK_END);
        size = ftell(fp);
        fseek(fp, 0, SEEK_SET);
    }
    f->buf = malloc(size + 1);
    if (fp) {
        size = (long)fread(f->buf, 1, size, fp);
        fclose(fp);
    }
    f->buf[size] = 0;
    f->l = malloc(sizeof(struct line) * (size + 1));
    for (char *p = f->buf; p < f->buf + size;) {
        char *e = p;
        while (e < f->buf + size && *e != '\n') e++;
        struct line *ln = &f->l[f->n++];
        ln->s = p;
        ln->len = (int)(e - p);
        ln->eol = e < f->buf + size ? 1 : 0;
        if (ln->eol && ln->len > 0 && p[ln->len - 1] == '\r') { ln->len--; ln->eol++; }
        p = ln->eol ? e + 1 : e;
    }
}

static void ini_free(struct ini *f) { free(f->buf); free(f->l); }

static void trim(const char **s, int *len)
{
    while (*len > 0 && (**s == ' ' || **s == '\t')) { (*s)++; (*len)--; }
    while (*len > 0 && ((*s)[*len - 1] == ' ' || (*s)[*len - 1] == '\t')) (*len)--;
}

/* "[name]" line: gives the section name. */
static int is_section(const struct line *ln, const char **name, int *nlen)
{
    const char *s = ln->s; int len = ln->len;
    trim(&s, &len);
    if (len < 2 || s[0] != '[') return 0;
    const char *e = memchr(s, ']', len);
    if (!e) return 0;
    *name = s + 1; *nlen = (int)(e - s - 1);
    trim(name, nlen);
    return 1;
}

/* "key=value" line (not a section, not a ';' comment): gives key and value, trimmed. */
static int is_key(const struct line *ln, const char **key, int *klen, const char **val, int *vlen)
{
    const char *s = ln->s; int len = ln->len, dummy;
    const char *dn;
    trim(&s, &len);
    if (len == 0 || s[0] == ';' || is_section(ln, &dn, &dummy)) return 0;
    const char *eq = memchr(s, '=', len);
    if (!eq) return 0;
    *key = s; *klen = (int)(eq - s);
    trim(key, klen);
    *val = eq + 1; *vlen = (int)(s + len - eq - 1);
    trim(val, vlen);
    return 1;
}

static int same(const char *a, int alen, const char *b)
{
    return (int)strlen(b) == alen && strncasecmp(a, b, alen) == 0;
}

/* Index of the header line of the section (-1 if missing); *end = first line after it. */
static int find_section(const struct ini *f, const char *sec, int *end)
{
    const char *nm; int nl;
    for (int i = 0; i < f->n; i++) {
        if (is_section(&f->l[i], &nm, &nl) && same(nm, nl, sec)) {
            int j = i + 1;
            while (j < f->n && !is_section(&f->l[j], &nm, &nl)) j++;
            *end = j;
            return i;
        }
    }
    *end = -1;
    return -1;
}

static int find_key(const struct ini *f, int from, int to, const char *key)
{
    const char *k, *v; int kl, vl;
    for (int i = from; i < to; i++)
        if (is_key(&f->l[i], &k, &kl, &v, &vl) && same(k, kl, key)) return i;
    return -1;
}

/* Copies a list of names (each ended by NUL, the list by a second NUL) with Windows' rules. */
static int put_list(const char *list, int len, char *out, int size)
{
    if (size <= 0) return 0;
    if (len + 1 <= size) {
        memcpy(out, list, len);
        out[len] = 0;
        if (len == 0 && size > 1) out[1] = 0;
        return len;
    }
    if (size < 2) { out[0] = 0; return 0; }
    memcpy(out, list, size - 2);
    out[size - 2] = 0;
    out[size - 1] = 0;
    return size - 2;
}

static int put_string(const char *s, int len, char *out, int size)
{
    if (size <= 0) return 0;
    if (len > size - 1) len = size - 1;
    memcpy(out, s, len);
    out[len] = 0;
    return len;
}

int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    struct ini f;
    char *path, *list;
    const char *nm, *k, *v;
    int nl, kl, vl, len = 0, ret, s, e, i;

    if (!lpFileName || !lpReturnedString) return 0;
    pthread_mutex_lock(&ini_lock);
    path = unix_path(lpFileName);
    ini_load(path, &f);
    free(path);

    if (!lpAppName || !lpKeyName) {
        /* Section names (no section given) or key names of a section (no key given). */
        list = malloc(f.buf ? strlen(f.buf) + 1 : 1);
        if (!lpAppName) {
            s = -1; e = f.n;
        } else {
            s = find_section(&f, lpAppName, &e);
            if (s < 0) e = -1;
        }
        for (i = s + 1; i < e; i++) {
            if (!lpAppName ? !is_section(&f.l[i], &nm, &nl) : !is_key(&f.l[i], &nm, &nl, &v, &vl))
                continue;
            memcpy(list + len, nm, nl);
            len += nl;
            list[len++] = 0;
        }
        ret = put_list(list, len, lpReturnedString, nSize);
        free(list);
    } else {
        s = find_section(&f, lpAppName, &e);
        i = s < 0 ? -1 : find_key(&f, s + 1, e, lpKeyName);
        if (i >= 0) {
            is_key(&f.l[i], &k, &kl, &v, &vl);
            /* A value in matching quotes is returned without them. */
            if (vl >= 2 && (v[0] == '"' || v[0] == '\'') && v[vl - 1] == v[0]) { v++; vl -= 2; }
            ret = put_string(v, vl, lpReturnedString, nSize);
        } else {
            /* The default loses its trailing blanks, as on Windows. */
            v = lpDefault ? lpDefault : "";
            vl = (int)strlen(v);
            while (vl > 0 && v[vl - 1] == ' ') vl--;
            ret = put_string(v, vl, lpReturnedString, nSize);
        }
    }
    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    return ret;
}

static void out_line(FILE *fp, const struct line *ln)
{
    fwrite(ln->s, 1, ln->len + ln->eol, fp);
}

static void out_pair(FILE *fp, const char *key, const char *val, const char *eol)
{
    fprintf(fp, "%s=%s%s", key, val, eol);
}

int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpString,
                               const char *lpFileName)
{
    struct ini f;
    char *path;
    FILE *fp;
    const char *eol = "\r\n", *k, *v;
    int s, e, ki = -1, after = -1, kl, vl, i;

    if (!lpAppName || !lpFileName) return 0;
    pthread_mutex_lock(&ini_lock);
    path = unix_path(lpFileName);
    ini_load(path, &f);
    if (f.n > 0 && f.l[0].eol == 1) eol = "\n";   /* keep the file's own line ends */

    s = find_section(&f, lpAppName, &e);
    if (s >= 0 && lpKeyName) ki = find_key(&f, s + 1, e, lpKeyName);

    /* Nothing to delete: the file stays as it is. */
    if ((!lpKeyName && s < 0) || (lpKeyName && !lpString && ki < 0)) {
        ini_free(&f); free(path);
        pthread_mutex_unlock(&ini_lock);
        return 1;
    }
    if (lpKeyName && lpString && s >= 0 && ki < 0) {
        /* New key goes after the last non-blank line of the section. */
        after = s;
        for (i = s + 1; i < e; i++) {
            const char *t = f.l[i].s; int tl = f.l[i].len;
            trim(&t, &tl);
            if (tl > 0) after = i;
        }
    }

    fp = fopen(path, "wb");
    free(path);
    if (!fp) {
        ini_free(&f);
        pthread_mutex_unlock(&ini_lock);
        return 0;
    }
    for (i = 0; i < f.n; i++) {
        if (!lpKeyName && i >= s && i < e) continue;      /* delete the section */
        if (i == ki && !lpString) continue;               /* delete the key */
        if (i == ki) {                                    /* replace the value, keep key name */
            is_key(&f.l[i], &k, &kl, &v, &vl);
            fprintf(fp, "%.*s=%s", kl, k, lpString);
            fwrite(f.l[i].s + f.l[i].len, 1, f.l[i].eol, fp);
            continue;
        }
        out_line(fp, &f.l[i]);
        if (i == after) {
            if (!f.l[i].eol) fputs(eol, fp);
            out_pair(fp, lpKeyName, lpString, f.l[i].eol ? (f.l[i].eol == 1 ? "\n" : "\r\n") : "");
        }
    }
    if (lpKeyName && lpString && s < 0) {                 /* new section at the end */
        if (f.n > 0 && !f.l[f.n - 1].eol) fputs(eol, fp);
        fprintf(fp, "[%s]%s", lpAppName, eol);
        out_pair(fp, lpKeyName, lpString, eol);
    }
    i = fclose(fp) == 0;
    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    return i;
}

/* ------------------------------------------------------------ keyboard / mouse (user32) --- */

static pthread_mutex_t x_lock = PTHREAD_MUTEX_INITIALIZER;
static Display *x_dpy;
static int x_tried;

/* Declared "ByVal vKey As Integer ... As Short", as in user32: bit 15 is set while the key is
 * down. Only the low byte of the argument is used. */
int16_t GetAsyncKeyState(int32_t vKey)
{
    int vk = vKey & 0xFF, down = 0;
    KeySym sym = 0;

    pthread_mutex_lock(&x_lock);
    if (!x_tried) {
        x_tried = 1;
        x_dpy = XOpenDisplay(NULL);
    }
    if (x_dpy) {
        /* Keymap changes (MappingNotify reaches every client) refresh the keysym lookup. */
        while (XPending(x_dpy)) {
            XEvent ev;
            XNextEvent(x_dpy, &ev);
            if (ev.type == MappingNotify) XRefreshKeyboardMapping(&ev.xmapping);
        }
        if (vk == 0x01) {                                  /* VK_LBUTTON */
            Window root, child;
            int rx, ry, wx, wy;
            unsigned int mask = 0;
            XQueryPointer(x_dpy, DefaultRootWindow(x_dpy), &root, &child, &rx, &ry, &wx, &wy, &mask);
            down = (mask & Button1Mask) != 0;
        } else {
            if (vk == 0x20) sym = XK_space;                              /* VK_SPACE */
            else if (vk >= 0x70 && vk <= 0x87) sym = XK_F1 + (vk - 0x70);  /* VK_F1..VK_F24 */
            if (sym) {
                char keys[32];
                KeyCode kc = XKeysymToKeycode(x_dpy, sym);
                XQueryKeymap(x_dpy, keys);
                down = kc != 0 && (keys[kc / 8] & (1 << (kc % 8))) != 0;
            }
        }
    }
    pthread_mutex_unlock(&x_lock);
    return down ? (int16_t)0x8000 : 0;
}

/* Hot keys are not registered with the X server; the ShuttleXpress keys are polled instead. */
int RegisterHotKey(void *hWnd, int id, int fsModifiers, int vk) { return 1; }
int UnregisterHotKey(void *hWnd, int id) { return 1; }

/* Mono draws the ListView itself, so the rows per page are asked of the running Mono through its
 * embedding functions: the height of the list's item area, less the column header when shown,
 * divided by the list's row height (ListView.item_size). An empty list has no row height in Mono
 * yet; then the header's height stands for it (Mono makes it a little taller than a row), so the
 * count fits. Other messages get 0. */
#define LVM_GETCOUNTPERPAGE 0x1028

static void *mono_fn(const char *name) { return dlsym(RTLD_DEFAULT, name); }

int SendMessageA(void *hWnd, int uMsg, int wParam, int lParam)
{
    void *(*image_loaded)(const char *) = mono_fn("mono_image_loaded");
    void *(*class_from_name)(void *, const char *, const char *) = mono_fn("mono_class_from_name");
    void *(*method_from_name)(void *, const char *, int) = mono_fn("mono_class_get_method_from_name");
    void *(*invoke)(void *, void *, void **, void **) = mono_fn("mono_runtime_invoke");
    void *(*isinst)(void *, void *) = mono_fn("mono_object_isinst");
    void *(*field_from_name)(void *, const char *) = mono_fn("mono_class_get_field_from_name");
    void (*field_value)(void *, void *, void *) = mono_fn("mono_field_get_value");
    void *image, *control, *listview, *list, *items = NULL, *header = NULL, *args[1] = { &hWnd };
    int32_t row[2] = { 0, 0 }, items_bounds[4] = { 0 }, header_bounds[4] = { 0 };
    unsigned char header_visible = 0;

    if (uMsg != LVM_GETCOUNTPERPAGE || !image_loaded || !(image = image_loaded("System.Windows.Forms")))
        return 0;
    control = class_from_name(image, "System.Windows.Forms", "Control");
    listview = class_from_name(image, "System.Windows.Forms", "ListView");
    list = invoke(method_from_name(control, "FromHandle", 1), NULL, args, NULL);
    if (!list || !isinst(list, listview)) return 0;
    field_value(list, field_from_name(listview, "item_size"), row);
    field_value(list, field_from_name(listview, "item_control"), &items);
    field_value(list, field_from_name(listview, "header_control"), &header);
    if (items) field_value(items, field_from_name(control, "bounds"), items_bounds);
    if (header) {
        field_value(header, field_from_name(control, "bounds"), header_bounds);
        field_value(header, field_from_name(control, "is_visible"), &header_visible);
    }
    if (row[1] <= 0 && header_visible) row[1] = header_bounds[3];
    if (row[1] <= 0) return 0;
    return (items_bounds[3] - (header_visible ? header_bounds[3] : 0)) / row[1];
}

/* The top-level X window with the keyboard focus (with focus PointerRoot: the one under the
 * pointer), answered as Mono's handle of that Form: Mono's Handle is the client window, the first
 * child of the top-level window Mono makes for the Form. 0 when there is none. */
int GetForegroundWindow(void)
{
    Window focus = 0, root, parent, *children = NULL, top;
    int revert, rx, ry, wx, wy;
    unsigned int n = 0, mask;

    pthread_mutex_lock(&x_lock);
    if (!x_tried) {
        x_tried = 1;
        x_dpy = XOpenDisplay(NULL);
    }
    if (x_dpy) {
        root = DefaultRootWindow(x_dpy);
        XGetInputFocus(x_dpy, &focus, &revert);
        if (focus == PointerRoot || focus == None) {
            focus = None;
            XQueryPointer(x_dpy, root, &root, &focus, &rx, &ry, &wx, &wy, &mask);
        }
        for (top = focus; top != None && top != root; top = parent) {
            if (!XQueryTree(x_dpy, top, &root, &parent, &children, &n)) { top = None; break; }
            if (parent == root) break;
            if (children) XFree(children);
            children = NULL;
        }
        focus = (top != None && top != root && n > 0) ? children[0] : 0;
        if (children) XFree(children);
    }
    pthread_mutex_unlock(&x_lock);
    return (int)focus;
}

/* ------------------------------------------------------------------ uxtheme / dwmapi --- */

int SetWindowTheme(int hWnd, void *pszSubAppName, void *pszSubIdList) { return 0; }

/* "ByRef Enabled As Boolean": a 4-byte BOOL. */
int DwmIsCompositionEnabled(int32_t *pfEnabled)
{
    if (pfEnabled) *pfEnabled = 0;
    return 0;
}

/* ------------------------------------------------------------------------ shell32 --- */

/* As clsSystemFunctions declares it: Sequential, natural alignment, CharSet Unicode (UTF-16). */
struct shfileop {
    void *hWnd;
    int32_t wFunc;
    uint16_t *pFrom;
    uint16_t *pTo;
    int16_t fFlags;
    int32_t fAborted;
    void *hNameMaps;
    uint16_t *sProgress;
};

/* One UTF-16 name to a UTF-8 Linux path (backslashes become '/'); returns the next name. */
static const uint16_t *utf16_path(const uint16_t *w, char *out, size_t size)
{
    size_t n = 0;
    for (; *w; w++) {
        uint32_t c = *w;
        if (c >= 0xD800 && c < 0xDC00 && w[1] >= 0xDC00 && w[1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (w[1] - 0xDC00);
            w++;
        }
        if (c == '\\') c = '/';
        if (n + 4 >= size) continue;
        if (c < 0x80) out[n++] = (char)c;
        else if (c < 0x800) { out[n++] = 0xC0 | (c >> 6); out[n++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) {
            out[n++] = 0xE0 | (c >> 12); out[n++] = 0x80 | ((c >> 6) & 0x3F);
            out[n++] = 0x80 | (c & 0x3F);
        } else {
            out[n++] = 0xF0 | (c >> 18); out[n++] = 0x80 | ((c >> 12) & 0x3F);
            out[n++] = 0x80 | ((c >> 6) & 0x3F); out[n++] = 0x80 | (c & 0x3F);
        }
    }
    out[n] = 0;
    return w + 1;
}

/* FO_DELETE (3): deletes every file of the double-NUL-ended list in pFrom. 0 = success.
 * There is no recycle bin here, so FOF_ALLOWUNDO deletes too. */
int SHFileOperation(struct shfileop *op)
{
    char path[4096];
    int err = 0;
    if (!op || op->wFunc != 3 || !op->pFrom) return 1;
    op->fAborted = 0;
    for (const uint16_t *w = op->pFrom; *w;) {
        w = utf16_path(w, path, sizeof path);
        if (unlink(path) != 0) err = errno;
    }
    return err;
}
