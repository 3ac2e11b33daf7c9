/* Stands in for the audio library bass.dll: the functions of it that the front end calls.
   It plays and decodes nothing. It keeps the init state, the volume, the config values and a
   handle for each stream, sample and sample channel made from a file that exists (0 for one that
   doesn't), with each channel's play/pause/stop state and position. A channel that is not looped
   ends as soon as it is played, and one made with the auto-free flag is freed when it ends.
   Each call that changes state writes one line to stderr. */
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

#define MAXHANDLES 1024
#define SAMPLE_LOOP 4
#define STREAM_AUTOFREE 0x40000
enum { STOPPED = 0, PLAYING = 1, PAUSED = 3 };
/* Handle kinds; PLAYABLE, given to find, matches a stream or a sample's channel. */
enum { FREE_SLOT, STREAM, SAMPLE, CHANNEL, PLAYABLE };

typedef struct {
    int handle, kind, flags, state, sample;
    long long position;
    char file[512];
} Handle;

static Handle handles[MAXHANDLES];
static int initialized, volume = 255, nextHandle = 1, config[64];

static void report(const char *format, ...) {
    char line[1024];
    va_list args;
    va_start(args, format);
    vsnprintf(line, sizeof line, format, args);
    va_end(args);
    fprintf(stderr, "bass: %s\n", line);
}

static Handle *find(int handle, int kind) {
    for (int i = 0; handle != 0 && i < MAXHANDLES; i++)
        if (handles[i].handle == handle && (handles[i].kind == kind || (kind == PLAYABLE && (handles[i].kind == STREAM || handles[i].kind == CHANNEL))))
            return &handles[i];
    return NULL;
}

static int add(int kind, const char *file, int flags, int sample) {
    Handle *h = NULL;
    for (int i = 0; i < MAXHANDLES && !h; i++)
        if (handles[i].kind == FREE_SLOT) h = &handles[i];
    if (!h) return 0;
    memset(h, 0, sizeof *h);
    h->handle = nextHandle++;
    h->kind = kind;
    h->flags = flags;
    h->sample = sample;
    snprintf(h->file, sizeof h->file, "%s", file);
    return h->handle;
}

/* The callers give Windows paths: the backslashes become slashes. */
static int resolve(const char *file, char *path, size_t size) {
    struct stat st;
    snprintf(path, size, "%s", file);
    for (char *c = path; *c; c++)
        if (*c == '\\') *c = '/';
    return stat(path, &st) == 0 && S_ISREG(st.st_mode);
}

static int open_file(int kind, const char *function, const char *file, int flags) {
    char path[512];
    int handle = 0;
    if (initialized && file && resolve(file, path, sizeof path)) handle = add(kind, path, flags, 0);
    report("%s %s -> %d", function, file ? file : "", handle);
    return handle;
}

static void release(Handle *h) {
    h->kind = FREE_SLOT;
    h->handle = 0;
}

int BASS_Init(int device, int freq, int flags, int win, int clsid) {
    int ok = !initialized;
    initialized = 1;
    report("BASS_Init device %d, %d Hz -> %d", device, freq, ok);
    return ok;
}

int BASS_Free(void) {
    int ok = initialized;
    for (int i = 0; i < MAXHANDLES; i++) release(&handles[i]);
    initialized = 0;
    report("BASS_Free -> %d", ok);
    return ok;
}

int BASS_Stop(void) {
    for (int i = 0; i < MAXHANDLES; i++)
        if (handles[i].kind != SAMPLE) handles[i].state = STOPPED;
    report("BASS_Stop -> %d", initialized);
    return initialized;
}

int BASS_SetConfig(int option, int value) {
    int ok = option >= 0 && option < 64;
    if (ok) config[option] = value;
    report("BASS_SetConfig %d = %d -> %d", option, value, ok);
    return ok;
}

int BASS_GetVolume(void) {
    return volume;
}

int BASS_SetVolume(int value) {
    int ok = value >= 0;
    if (ok) volume = value;
    report("BASS_SetVolume %d -> %d", value, ok);
    return ok;
}

int BASS_StreamCreateFile(int mem, const char *file, long long offset, long long length, int flags) {
    return open_file(STREAM, "BASS_StreamCreateFile", file, flags);
}

void BASS_StreamFree(int handle) {
    Handle *h = find(handle, STREAM);
    if (h) release(h);
    report("BASS_StreamFree %d", handle);
}

int BASS_SampleLoad(int mem, const char *file, unsigned long long offset, int length, int max, int flags) {
    return open_file(SAMPLE, "BASS_SampleLoad", file, flags);
}

int BASS_SampleGetChannel(int sample, int onlynew) {
    Handle *s = find(sample, SAMPLE);
    int channel = s ? add(CHANNEL, s->file, s->flags, sample) : 0;
    report("BASS_SampleGetChannel %d -> %d", sample, channel);
    return channel;
}

int BASS_SampleStop(int sample) {
    Handle *s = find(sample, SAMPLE);
    for (int i = 0; s && i < MAXHANDLES; i++)
        if (handles[i].kind == CHANNEL && handles[i].sample == sample) handles[i].state = STOPPED;
    report("BASS_SampleStop %d -> %d", sample, s != NULL);
    return s != NULL;
}

void BASS_SampleFree(int sample) {
    Handle *s = find(sample, SAMPLE);
    for (int i = 0; s && i < MAXHANDLES; i++)
        if (handles[i].kind == CHANNEL && handles[i].sample == sample) release(&handles[i]);
    if (s) release(s);
    report("BASS_SampleFree %d", sample);
}

int BASS_ChannelPlay(int handle, int restart) {
    Handle *h = find(handle, PLAYABLE);
    if (h) {
        if (restart) h->position = 0;
        h->state = h->flags & SAMPLE_LOOP ? PLAYING : STOPPED;
    }
    report("BASS_ChannelPlay %d %s -> %d", handle, h ? h->file : "", h != NULL);
    if (h && h->state == STOPPED && h->flags & STREAM_AUTOFREE) release(h);
    return h != NULL;
}

int BASS_ChannelPause(int handle) {
    Handle *h = find(handle, PLAYABLE);
    int ok = h && h->state == PLAYING;
    if (ok) h->state = PAUSED;
    report("BASS_ChannelPause %d -> %d", handle, ok);
    return ok;
}

int BASS_ChannelStop(int handle) {
    Handle *h = find(handle, PLAYABLE);
    if (h) h->state = STOPPED;
    report("BASS_ChannelStop %d -> %d", handle, h != NULL);
    if (h && h->flags & STREAM_AUTOFREE) release(h);
    return h != NULL;
}

int BASS_ChannelSetPosition(int handle, long long position, int mode) {
    Handle *h = find(handle, PLAYABLE);
    int ok = h && position >= 0;
    if (ok) h->position = position;
    report("BASS_ChannelSetPosition %d %lld -> %d", handle, position, ok);
    return ok;
}

int BASS_ChannelIsActive(int handle) {
    Handle *h = find(handle, PLAYABLE);
    return h ? h->state : STOPPED;
}
