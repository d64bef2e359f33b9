/*
 * Silent stand-in for winmm.dll, the Windows multimedia library, which cannot be had here.
 * Mono loads it for "winmm.dll" as libwinmm.so from LD_LIBRARY_PATH. It answers the MCI string
 * commands that Sound.vb sends (open "file" alias A, setaudio A volume to N, play A [repeat],
 * stop A, close A) as a device would, and plays nothing. NAudio's WaveOut gets one silent output
 * device: what is written to it is counted, and its position moves on in real time up to the end
 * of what was written, as a device playing it would. No buffer is ever reported done (NAudio
 * waits for a window message, which a library cannot post to Mono's windows).
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include <unistd.h>

#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MAX_ALIASES 512

static char aliases[MAX_ALIASES][128];

static int find_alias(const char *name)
{
    for (int i = 0; i < MAX_ALIASES; i++)
        if (aliases[i][0] && strcmp(aliases[i], name) == 0) return i;
    return -1;
}

int mciSendStringA(const char *command, char *answer, unsigned int answer_length, void *callback)
{
    char verb[32] = "", name[128] = "", path[1024] = "";
    (void)callback;
    if (answer && answer_length > 0) answer[0] = '\0';
    if (sscanf(command, "%31s", verb) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcasecmp(verb, "open") == 0) {
        const char *alias = strstr(command, " alias ");
        if (sscanf(command, "open \"%1023[^\"]\"", path) != 1 || !alias || sscanf(alias, " alias %127s", name) != 1)
            return MCIERR_UNRECOGNIZED_COMMAND;
        for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
        if (access(path, R_OK) != 0) return MCIERR_FILE_NOT_FOUND;
        if (find_alias(name) >= 0) return 0;
        for (int i = 0; i < MAX_ALIASES; i++)
            if (!aliases[i][0]) { strcpy(aliases[i], name); return 0; }
        return MCIERR_INVALID_DEVICE_NAME;
    }
    if (sscanf(command, "%*s %127s", name) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    int slot = find_alias(name);
    if (slot < 0) return MCIERR_INVALID_DEVICE_NAME;
    if (strcasecmp(verb, "close") == 0) aliases[slot][0] = '\0';
    else if (strcasecmp(verb, "play") && strcasecmp(verb, "stop") && strcasecmp(verb, "setaudio"))
        return MCIERR_UNRECOGNIZED_COMMAND;
    return 0;
}

typedef struct { uint16_t tag, channels; uint32_t rate, bytes_per_second; uint16_t align, bits; } WaveFormat;
typedef struct { char *data; uint32_t length, recorded; uintptr_t user; uint32_t flags, loops; void *next; uintptr_t reserved; } WaveHeader;
typedef struct { uint32_t type, value, rest; } MmTime;
typedef struct { double bytes_per_ms, since; uint64_t written, played; int paused; } Device;

#define WHDR_DONE 1
#define WHDR_PREPARED 2
#define WHDR_INQUEUE 16
#define TIME_BYTES 4

static double now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000.0 + t.tv_nsec / 1e6;
}

/* Plays on from the last call: the time since then, never past what was written. */
static void advance(Device *d)
{
    double now = now_ms();
    if (!d->paused) {
        uint64_t played = d->played + (uint64_t)((now - d->since) * d->bytes_per_ms);
        d->played = played < d->written ? played : d->written;
    }
    d->since = now;
}

int waveOutOpen(Device **out, uintptr_t device, const WaveFormat *format, uintptr_t callback, uintptr_t instance, uint32_t flags)
{
    Device *d = calloc(1, sizeof *d);
    d->bytes_per_ms = format->bytes_per_second / 1000.0;
    d->since = now_ms();
    *out = d;
    return 0;
}
int waveOutPrepareHeader(Device *d, WaveHeader *h, uint32_t size) { h->flags |= WHDR_PREPARED; return 0; }
int waveOutUnprepareHeader(Device *d, WaveHeader *h, uint32_t size) { h->flags &= ~WHDR_PREPARED; return 0; }
int waveOutWrite(Device *d, WaveHeader *h, uint32_t size)
{
    advance(d);
    d->written += h->length;
    h->flags = (h->flags & ~WHDR_DONE) | WHDR_INQUEUE;
    return 0;
}
int waveOutPause(Device *d) { advance(d); d->paused = 1; return 0; }
int waveOutRestart(Device *d) { advance(d); d->paused = 0; return 0; }
int waveOutReset(Device *d) { d->written = d->played = 0; d->since = now_ms(); return 0; }
int waveOutGetPosition(Device *d, MmTime *t, uint32_t size)
{
    advance(d);
    t->type = TIME_BYTES;
    t->value = (uint32_t)d->played;
    return 0;
}
int waveOutClose(Device *d) { free(d); return 0; }
