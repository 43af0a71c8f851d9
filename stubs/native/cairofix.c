/* Stand-in fix for a race between Mono's finalizer thread and the UI thread in Debian 12's cairo
 * 1.16 (libcairo2), loaded into mono with LD_PRELOAD by stubs/env.sh (app/libcairofix.so).
 * Mono's Windows Forms leaves a Graphics of an X window to the finalizer with every Form it makes
 * (XplatUIX11.GetAutoScaleSize), and libgdiplus then destroys its cairo context on the finalizer
 * thread. Cairo's Xlib backend adds and removes its surfaces in a per-screen list without a lock,
 * so a surface removed there while the UI thread makes or removes another one corrupts the heap.
 * Here the finalizer thread only queues what would end an Xlib surface (a context drawing on one,
 * the surface, a pattern holding one); the thread that next makes an Xlib surface destroys the
 * queue first, between its own cairo calls. Everything else passes straight to cairo. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

#define EXPORT __attribute__((visibility("default")))
#define CAIRO_SURFACE_TYPE_XLIB 3

typedef void (*destroy_fn)(void *);
typedef struct deferred { destroy_fn destroy; void *object; struct deferred *next; } deferred;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static deferred *queue;

static void *cairo_fn(const char *name)
{
    return dlsym(RTLD_NEXT, name);
}

static int is_xlib(void *surface)
{
    static int (*get_type)(void *);
    if (!get_type) get_type = (int (*)(void *))cairo_fn("cairo_surface_get_type");
    return surface && get_type(surface) == CAIRO_SURFACE_TYPE_XLIB;
}

/* Queues the object when this is Mono's finalizer thread and it touches an Xlib surface. */
static int deferred_on_finalizer(destroy_fn destroy, void *object, void *surface)
{
    static __thread int finalizer = -1;
    deferred *d;
    if (finalizer < 0) {
        char name[16] = "";
        pthread_getname_np(pthread_self(), name, sizeof name);
        finalizer = strcmp(name, "Finalizer") == 0;
    }
    if (!finalizer || !is_xlib(surface) || !(d = malloc(sizeof *d))) return 0;
    d->destroy = destroy; d->object = object;
    pthread_mutex_lock(&lock);
    d->next = queue; queue = d;
    pthread_mutex_unlock(&lock);
    return 1;
}

EXPORT void cairo_destroy(void *cr)
{
    static destroy_fn real;
    static void *(*get_target)(void *);
    if (!real) { real = (destroy_fn)cairo_fn("cairo_destroy"); get_target = (void *(*)(void *))cairo_fn("cairo_get_target"); }
    if (!cr || !deferred_on_finalizer(real, cr, get_target(cr))) real(cr);
}

EXPORT void cairo_surface_destroy(void *surface)
{
    static destroy_fn real;
    if (!real) real = (destroy_fn)cairo_fn("cairo_surface_destroy");
    if (!deferred_on_finalizer(real, surface, surface)) real(surface);
}

EXPORT void cairo_pattern_destroy(void *pattern)
{
    static destroy_fn real;
    static int (*get_surface)(void *, void **);
    void *surface = NULL;
    if (!real) { real = (destroy_fn)cairo_fn("cairo_pattern_destroy"); get_surface = (int (*)(void *, void **))cairo_fn("cairo_pattern_get_surface"); }
    if (pattern) get_surface(pattern, &surface);
    if (!deferred_on_finalizer(real, pattern, surface)) real(pattern);
}

EXPORT void *cairo_xlib_surface_create(void *display, unsigned long drawable, void *visual, int width, int height)
{
    static void *(*real)(void *, unsigned long, void *, int, int);
    deferred *d;
    if (!real) real = (void *(*)(void *, unsigned long, void *, int, int))cairo_fn("cairo_xlib_surface_create");
    pthread_mutex_lock(&lock);
    d = queue; queue = NULL;
    pthread_mutex_unlock(&lock);
    while (d) {
        deferred *next = d->next;
        d->destroy(d->object);
        free(d);
        d = next;
    }
    return real(display, drawable, visual, width, height);
}
