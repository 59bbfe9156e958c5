/* Stand-in for user32.dll (the Win32 window manager; not on Linux), for the calls the program makes under Mono.
   Mono's WinForms draws its windows through X11 and keeps its own message queue: no Win32 window and no Win32
   message queue exist here. So a message sent to a window is handled by no one (SendMessage returns 0), the
   queue holds no message (PeekMessage returns FALSE), there is no top-level window to enumerate and no WinHelp
   engine. Window properties (SetProp/GetProp) are kept for real, per window handle and name, in this process. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef intptr_t (*enum_windows_proc)(intptr_t hwnd, intptr_t lparam);

intptr_t SendMessage(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam) { return 0; }
intptr_t SendMessageA(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam) { return 0; }
intptr_t SendMessageW(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam) { return 0; }

int32_t PeekMessage(void *msg, intptr_t hwnd, uint32_t min, uint32_t max, uint32_t remove) { return 0; }
int32_t PeekMessageA(void *msg, intptr_t hwnd, uint32_t min, uint32_t max, uint32_t remove) { return 0; }
int32_t PeekMessageW(void *msg, intptr_t hwnd, uint32_t min, uint32_t max, uint32_t remove) { return 0; }

int32_t EnumWindows(enum_windows_proc proc, intptr_t lparam) { return 1; }

int32_t WinHelpA(intptr_t hwnd, const char *file, uint32_t command, uintptr_t data) { return 0; }

/* Window properties: a list of (window, name, value); names compare as bytes (ANSI calls) or UTF-16 units
   (wide calls), each kept in the form it came in. */
struct prop { intptr_t hwnd; int wide; size_t size; void *name; intptr_t value; struct prop *next; };
static struct prop *props;

static size_t name_size(const void *name, int wide)
{
    size_t n = 0;
    if (wide) { const uint16_t *w = name; while (w[n]) n++; return (n + 1) * 2; }
    return strlen(name) + 1;
}

static struct prop *find(intptr_t hwnd, const void *name, int wide)
{
    size_t size = name_size(name, wide);
    for (struct prop *p = props; p; p = p->next)
        if (p->hwnd == hwnd && p->wide == wide && p->size == size && memcmp(p->name, name, size) == 0)
            return p;
    return NULL;
}

static int32_t set_prop(intptr_t hwnd, const void *name, intptr_t value, int wide)
{
    struct prop *p = find(hwnd, name, wide);
    if (!p) {
        p = calloc(1, sizeof *p);
        p->hwnd = hwnd; p->wide = wide; p->size = name_size(name, wide);
        p->name = malloc(p->size); memcpy(p->name, name, p->size);
        p->next = props; props = p;
    }
    p->value = value;
    return 1;
}

static intptr_t get_prop(intptr_t hwnd, const void *name, int wide)
{
    struct prop *p = find(hwnd, name, wide);
    return p ? p->value : 0;
}

int32_t SetProp(intptr_t hwnd, const char *name, intptr_t value) { return set_prop(hwnd, name, value, 0); }
int32_t SetPropA(intptr_t hwnd, const char *name, intptr_t value) { return set_prop(hwnd, name, value, 0); }
int32_t SetPropW(intptr_t hwnd, const uint16_t *name, intptr_t value) { return set_prop(hwnd, name, value, 1); }
intptr_t GetProp(intptr_t hwnd, const char *name) { return get_prop(hwnd, name, 0); }
intptr_t GetPropA(intptr_t hwnd, const char *name) { return get_prop(hwnd, name, 0); }
intptr_t GetPropW(intptr_t hwnd, const uint16_t *name) { return get_prop(hwnd, name, 1); }
