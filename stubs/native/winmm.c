/*
 * Stand-in for the Windows winmm.dll calls IxraVik makes: mciSendStringA with the MCI command
 * strings its players send, mciGetErrorStringA, mciGetDeviceIDA, and the mixer calls (one
 * speakers line with a volume and a mute control, kept while the process runs).
 * A device is not rebuilt: nothing is played or shown. Each alias keeps its own state (mode,
 * position running on the clock while "playing", time format, volumes, window), the replies are
 * text as MCI gives them, and lengths, channels, bits, sample rates and frame sizes come from
 * the WAV or AVI header of the file opened. The cdaudio device is a plain stand-in: a disc of
 * ten 3-minute tracks. Built by gcc into libwinmm.so beside the assemblies that call it.
 */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define MCIERR_UNRECOGNIZED_KEYWORD 259
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_PARAM_OVERFLOW 268
#define MCIERR_MISSING_PARAMETER 273
#define MCIERR_UNSUPPORTED_FUNCTION 274
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_OUTOFRANGE 282
#define MCIERR_DUPLICATE_ALIAS 289
#define MCIERR_BAD_TIME_FORMAT 293
#define MCIERR_INVALID_FILE 296
#define MIXERR_INVALLINE 1024
#define MIXERR_INVALCONTROL 1025
#define CD_TRACKS 10
#define CD_TRACK_MS 180000.0

static const struct { int code; const char *text; } errors[] = {
    {MCIERR_UNRECOGNIZED_KEYWORD, "The command holds a keyword this device does not know."},
    {MCIERR_UNRECOGNIZED_COMMAND, "The command is not known to MCI."},
    {MCIERR_INVALID_DEVICE_NAME, "No device is open under this name."},
    {MCIERR_PARAM_OVERFLOW, "The reply does not fit in the buffer given."},
    {MCIERR_MISSING_PARAMETER, "The command lacks a parameter it needs."},
    {MCIERR_UNSUPPORTED_FUNCTION, "This device does not support this command."},
    {MCIERR_FILE_NOT_FOUND, "The file cannot be found."},
    {MCIERR_OUTOFRANGE, "The value is outside the range this device accepts."},
    {MCIERR_DUPLICATE_ALIAS, "The alias is already used by an open device."},
    {MCIERR_BAD_TIME_FORMAT, "This device does not use that time format."},
    {MCIERR_INVALID_FILE, "The file cannot be played on this device: its format is not one the device reads."},
};

enum format { MS, FRAMES, TMSF, MSF };
enum mode { STOPPED, PLAYING, PAUSED };

typedef struct {
    char alias[128], type[32];
    int id, channels, bits, rate, width, height, audio_left, audio_right, video;
    int volume, left_volume, right_volume, window[4];
    long long window_handle;
    double length_ms, fps, position_ms, end_ms, started;
    enum format format;
    enum mode mode;
} device;

static device *devices;
static int device_count, next_id = 1;

static double now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000.0 + t.tv_nsec / 1e6;
}

static device *find(const char *alias)
{
    for (int i = 0; i < device_count; i++)
        if (strcasecmp(devices[i].alias, alias) == 0)
            return &devices[i];
    return NULL;
}

/* The position, moved on by the clock while playing; the device stops at its end point. */
static double position(device *d)
{
    if (d->mode == PLAYING) {
        double at = d->position_ms + now_ms() - d->started;
        if (at >= d->end_ms) {
            d->mode = STOPPED;
            d->position_ms = d->end_ms;
        } else {
            return at;
        }
    }
    return d->position_ms;
}

static void set_position(device *d, double ms, enum mode mode, double end_ms)
{
    d->position_ms = ms;
    d->end_ms = end_ms;
    d->started = now_ms();
    d->mode = mode;
}

static unsigned read32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (unsigned)p[3] << 24; }
static unsigned read16(const unsigned char *p) { return p[0] | p[1] << 8; }

static const unsigned char *find_tag(const unsigned char *data, long size, const char *tag)
{
    for (long i = 0; i + 4 <= size; i++)
        if (memcmp(data + i, tag, 4) == 0)
            return data + i;
    return NULL;
}

/* Reads length, channels, bits, sample rate and frame size from a WAV or AVI file; MCI error code or 0. */
static int read_media(device *d, const char *path, int wave, int avi)
{
    FILE *file = fopen(path, "rb");
    unsigned char *data;
    long size;
    int result = MCIERR_INVALID_FILE;
    if (!file)
        return MCIERR_FILE_NOT_FOUND;
    fseek(file, 0, SEEK_END);
    size = ftell(file);
    fseek(file, 0, SEEK_SET);
    data = calloc(1, size + 16);
    size = (long)fread(data, 1, size, file);
    fclose(file);
    if (size >= 44 && memcmp(data, "RIFF", 4) == 0 && memcmp(data + 8, "WAVE", 4) == 0 && wave) {
        const unsigned char *fmt = find_tag(data, size, "fmt "), *chunk = find_tag(data, size, "data");
        if (fmt && chunk && read32(fmt + 16) > 0) {
            d->channels = read16(fmt + 10);
            d->bits = read16(fmt + 22);
            d->rate = (int)read32(fmt + 12);
            d->length_ms = read32(chunk + 4) * 1000.0 / read32(fmt + 16);
            result = 0;
        }
    } else if (size >= 64 && memcmp(data, "RIFF", 4) == 0 && memcmp(data + 8, "AVI ", 4) == 0 && avi) {
        const unsigned char *avih = find_tag(data, size, "avih"), *auds = find_tag(data, size, "auds");
        if (avih && read32(avih + 8) > 0) {
            d->fps = 1e6 / read32(avih + 8);
            d->length_ms = read32(avih + 24) * (read32(avih + 8) / 1000.0);
            d->width = (int)read32(avih + 40);
            d->height = (int)read32(avih + 44);
            if (auds) {
                const unsigned char *strf = find_tag(auds, size - (auds - data), "strf");
                if (strf) {
                    d->channels = read16(strf + 10);
                    d->bits = read16(strf + 22);
                    d->rate = (int)read32(strf + 12);
                }
            }
            result = 0;
        }
    }
    free(data);
    return result;
}

/* A value in the device's time format, as milliseconds; -1 when it cannot be read. */
static double to_ms(device *d, const char *text)
{
    int part[4] = {0, 0, 0, 0}, n;
    if (!text || !*text)
        return -1;
    if (strcasecmp(text, "start") == 0)
        return 0;
    if (strcasecmp(text, "end") == 0)
        return d->length_ms;
    switch (d->format) {
    case FRAMES:
        return d->fps > 0 ? atof(text) * 1000.0 / d->fps : -1;
    case TMSF:
        n = sscanf(text, "%d:%d:%d:%d", &part[0], &part[1], &part[2], &part[3]);
        return n < 1 || part[0] < 1 || part[0] > CD_TRACKS ? -1
               : (part[0] - 1) * CD_TRACK_MS + part[1] * 60000.0 + part[2] * 1000.0 + part[3] * 1000.0 / 75;
    case MSF:
        sscanf(text, "%d:%d:%d", &part[0], &part[1], &part[2]);
        return part[0] * 60000.0 + part[1] * 1000.0 + part[2] * 1000.0 / 75;
    default:
        return atof(text);
    }
}

static void from_ms(device *d, double ms, char *out, size_t size)
{
    int track = (int)(ms / CD_TRACK_MS), in_track = (int)(ms - track * CD_TRACK_MS);
    switch (d->format) {
    case FRAMES:
        snprintf(out, size, "%.0f", ms * d->fps / 1000.0);
        break;
    case TMSF:
        snprintf(out, size, "%d:%02d:%02d:%02d", track + 1, in_track / 60000, in_track / 1000 % 60, in_track % 1000 * 75 / 1000);
        break;
    case MSF:
        snprintf(out, size, "%02d:%02d:%02d", (int)ms / 60000, (int)ms / 1000 % 60, (int)ms % 1000 * 75 / 1000);
        break;
    default:
        snprintf(out, size, "%.0f", ms);
    }
}

/* Splits a command into words; a quoted word keeps its spaces. */
static int split(const char *command, char words[][1024], int max)
{
    int count = 0;
    const char *p = command;
    while (*p && count < max) {
        size_t n = 0;
        while (isspace((unsigned char)*p))
            p++;
        if (!*p)
            break;
        if (*p == '"') {
            for (p++; *p && *p != '"' && n < 1023; )
                words[count][n++] = *p++;
            if (*p == '"')
                p++;
        } else {
            while (*p && !isspace((unsigned char)*p) && n < 1023)
                words[count][n++] = *p++;
        }
        words[count++][n] = '\0';
    }
    return count;
}

static int word_is(char words[][1024], int count, int i, const char *text)
{
    return i < count && strcasecmp(words[i], text) == 0;
}

static int open_device(char words[][1024], int count)
{
    device d;
    const char *type = NULL, *alias = NULL;
    int result = 0;
    memset(&d, 0, sizeof d);
    for (int i = 2; i + 1 < count; i++) {
        if (word_is(words, count, i, "type"))
            type = words[i + 1];
        else if (word_is(words, count, i, "alias"))
            alias = words[i + 1];
    }
    if (count < 2 || !type)
        return MCIERR_MISSING_PARAMETER;
    if (!alias)
        alias = words[1];
    if (find(alias))
        return MCIERR_DUPLICATE_ALIAS;
    if (strcasecmp(type, "cdaudio") == 0) {
        d.length_ms = CD_TRACKS * CD_TRACK_MS;
    } else if (strcasecmp(type, "waveaudio") == 0) {
        result = read_media(&d, words[1], 1, 0);
    } else if (strcasecmp(type, "avivideo") == 0 || strcasecmp(type, "aviaudio") == 0) {
        result = read_media(&d, words[1], 0, 1);
    } else if (strcasecmp(type, "mpegvideo") == 0) {
        result = read_media(&d, words[1], 1, 1);
    } else if (strcasecmp(type, "sequencer") == 0) {
        result = read_media(&d, words[1], 0, 0);
    } else {
        return MCIERR_INVALID_DEVICE_NAME;
    }
    if (result)
        return result;
    snprintf(d.alias, sizeof d.alias, "%s", alias);
    snprintf(d.type, sizeof d.type, "%s", type);
    d.id = next_id++;
    d.volume = d.left_volume = d.right_volume = 1000;
    d.audio_left = d.audio_right = d.video = 1;
    d.end_ms = d.length_ms;
    devices = realloc(devices, sizeof(device) * (device_count + 1));
    devices[device_count++] = d;
    return 0;
}

static int status(device *d, char words[][1024], int count, char *reply, size_t size)
{
    const char *item = count > 2 ? words[2] : "";
    if (strcasecmp(item, "length") == 0) {
        from_ms(d, d->length_ms, reply, size);
    } else if (strcasecmp(item, "position") == 0) {
        from_ms(d, position(d), reply, size);
    } else if (strcasecmp(item, "mode") == 0) {
        position(d);
        snprintf(reply, size, "%s", d->mode == PLAYING ? "playing" : d->mode == PAUSED ? "paused" : "stopped");
    } else if (strcasecmp(item, "ready") == 0) {
        snprintf(reply, size, "true");
    } else if (strcasecmp(item, "audio") == 0) {
        snprintf(reply, size, "%s", d->audio_left || d->audio_right ? "on" : "off");
    } else if (strcasecmp(item, "volume") == 0) {
        snprintf(reply, size, "%d", d->volume);
    } else if ((strcasecmp(item, "left") == 0 || strcasecmp(item, "right") == 0) && word_is(words, count, 3, "volume")) {
        snprintf(reply, size, "%d", strcasecmp(item, "left") == 0 ? d->left_volume : d->right_volume);
    } else if (strcasecmp(item, "time") == 0 && word_is(words, count, 3, "format")) {
        const char *names[] = {"milliseconds", "frames", "tmsf", "msf"};
        snprintf(reply, size, "%s", names[d->format]);
    } else if ((strcasecmp(item, "nominal") == 0 && word_is(words, count, 3, "frame") && word_is(words, count, 4, "rate"))
               || (strcasecmp(item, "frame") == 0 && word_is(words, count, 3, "rate"))) {
        if (d->fps <= 0)
            return MCIERR_UNSUPPORTED_FUNCTION;
        snprintf(reply, size, "%.0f", d->fps * 1000);
    } else if (strcasecmp(item, "bytespersec") == 0 || strcasecmp(item, "channels") == 0 || strcasecmp(item, "samplespersec") == 0) {
        if (!d->channels)
            return MCIERR_UNSUPPORTED_FUNCTION;
        snprintf(reply, size, "%d", strcasecmp(item, "channels") == 0 ? d->channels : strcasecmp(item, "bytespersec") == 0 ? d->rate * d->channels * d->bits / 8 : d->rate);
    } else {
        return MCIERR_UNRECOGNIZED_KEYWORD;
    }
    return 0;
}

static int set(device *d, char words[][1024], int count)
{
    if (word_is(words, count, 2, "time") && word_is(words, count, 3, "format") && count > 4) {
        const char *f = words[4];
        if (strcasecmp(f, "ms") == 0 || strcasecmp(f, "milliseconds") == 0)
            d->format = MS;
        else if (strcasecmp(f, "frames") == 0 && d->fps > 0)
            d->format = FRAMES;
        else if (strcasecmp(f, "tmsf") == 0 && strcasecmp(d->type, "cdaudio") == 0)
            d->format = TMSF;
        else if (strcasecmp(f, "msf") == 0 && strcasecmp(d->type, "cdaudio") == 0)
            d->format = MSF;
        else
            return MCIERR_BAD_TIME_FORMAT;
    } else if (word_is(words, count, 2, "audio") && count > 4) {
        int on = strcasecmp(words[4], "on") == 0;
        if (strcasecmp(words[3], "all") == 0 || strcasecmp(words[3], "left") == 0)
            d->audio_left = on;
        if (strcasecmp(words[3], "all") == 0 || strcasecmp(words[3], "right") == 0)
            d->audio_right = on;
    } else if (word_is(words, count, 2, "video") && count > 3) {
        d->video = strcasecmp(words[3], "on") == 0;
    } else {
        return MCIERR_UNRECOGNIZED_KEYWORD;
    }
    return 0;
}

static int play(device *d, char words[][1024], int count)
{
    double from = position(d), to = d->length_ms;
    for (int i = 2; i < count; i++) {
        if (word_is(words, count, i, "from") && i + 1 < count)
            from = to_ms(d, words[++i]);
        else if (word_is(words, count, i, "to") && i + 1 < count)
            to = to_ms(d, words[++i]);
    }
    if (from < 0 || from > d->length_ms || to < from || to > d->length_ms)
        return MCIERR_OUTOFRANGE;
    set_position(d, from, PLAYING, to);
    return 0;
}

static int put_reply(const char *text, char *buffer, int length)
{
    if (!buffer || length <= 0)
        return 0;
    if ((int)strlen(text) >= length)
        return MCIERR_PARAM_OVERFLOW;
    strcpy(buffer, text);
    return 0;
}

int32_t mciSendStringA(const char *lpstrCommand, char *lpstrReturnString, int32_t uReturnLength, int32_t hwndCallback)
{
    static char words[16][1024];
    char reply[256] = "";
    const char *verb;
    device *d;
    int count, result = 0;
    (void)hwndCallback;
    count = split(lpstrCommand ? lpstrCommand : "", words, 16);
    if (count < 2)
        return count ? MCIERR_MISSING_PARAMETER : MCIERR_UNRECOGNIZED_COMMAND;
    verb = words[0];
    if (strcasecmp(verb, "open") == 0)
        return open_device(words, count);
    if (strcasecmp(words[1], "all") == 0) {
        if (strcasecmp(verb, "close") == 0) {
            device_count = 0;
        } else if (strcasecmp(verb, "set") == 0 && word_is(words, count, 2, "video") && count > 3) {
            for (int i = 0; i < device_count; i++)
                devices[i].video = strcasecmp(words[3], "on") == 0;
        } else {
            return MCIERR_UNRECOGNIZED_COMMAND;
        }
        return 0;
    }
    d = find(words[1]);
    if (!d) {
        const char *known[] = {"close", "play", "pause", "resume", "stop", "seek", "set", "setaudio", "status", "info", "where", "window", "put"};
        for (size_t i = 0; i < sizeof known / sizeof *known; i++)
            if (strcasecmp(verb, known[i]) == 0)
                return MCIERR_INVALID_DEVICE_NAME;
        return MCIERR_UNRECOGNIZED_COMMAND;
    }
    if (strcasecmp(verb, "close") == 0) {
        *d = devices[--device_count];
    } else if (strcasecmp(verb, "play") == 0) {
        result = play(d, words, count);
    } else if (strcasecmp(verb, "pause") == 0) {
        set_position(d, position(d), d->mode == PLAYING ? PAUSED : d->mode, d->end_ms);
    } else if (strcasecmp(verb, "resume") == 0) {
        if (d->mode == PAUSED)
            set_position(d, d->position_ms, PLAYING, d->end_ms);
    } else if (strcasecmp(verb, "stop") == 0) {
        set_position(d, position(d), STOPPED, d->length_ms);
    } else if (strcasecmp(verb, "seek") == 0) {
        double to = word_is(words, count, 2, "to") && count > 3 ? to_ms(d, words[3]) : -1;
        if (to < 0 || to > d->length_ms)
            return MCIERR_OUTOFRANGE;
        set_position(d, to, STOPPED, d->length_ms);
    } else if (strcasecmp(verb, "set") == 0) {
        result = set(d, words, count);
    } else if (strcasecmp(verb, "setaudio") == 0) {
        int value = count > 4 ? atoi(words[count - 1]) : -1, *target = NULL;
        if (word_is(words, count, 2, "volume"))
            target = &d->volume;
        else if (word_is(words, count, 2, "left") && word_is(words, count, 3, "volume"))
            target = &d->left_volume;
        else if (word_is(words, count, 2, "right") && word_is(words, count, 3, "volume"))
            target = &d->right_volume;
        if (!target)
            return MCIERR_UNRECOGNIZED_KEYWORD;
        if (value < 0 || value > 1000)
            return MCIERR_OUTOFRANGE;
        *target = value;
    } else if (strcasecmp(verb, "status") == 0) {
        result = status(d, words, count, reply, sizeof reply);
    } else if (strcasecmp(verb, "info") == 0) {
        if (word_is(words, count, 2, "product"))
            snprintf(reply, sizeof reply, "%s device (stand-in)", d->type);
        else if (word_is(words, count, 2, "version"))
            snprintf(reply, sizeof reply, "1.0");
        else
            return MCIERR_UNRECOGNIZED_KEYWORD;
    } else if (strcasecmp(verb, "where") == 0) {
        if (!d->width)
            return MCIERR_UNSUPPORTED_FUNCTION;
        snprintf(reply, sizeof reply, "0 0 %d %d", d->width, d->height);
    } else if (strcasecmp(verb, "window") == 0) {
        if (word_is(words, count, 2, "handle") && count > 3)
            d->window_handle = atoll(words[3]);
        else if (!word_is(words, count, 2, "state"))
            return MCIERR_UNRECOGNIZED_KEYWORD;
    } else if (strcasecmp(verb, "put") == 0) {
        if (!word_is(words, count, 2, "window") || !word_is(words, count, 3, "at") || count < 8)
            return MCIERR_MISSING_PARAMETER;
        for (int i = 0; i < 4; i++)
            d->window[i] = atoi(words[4 + i]);
    } else {
        return MCIERR_UNRECOGNIZED_COMMAND;
    }
    return result ? result : put_reply(reply, lpstrReturnString, uReturnLength);
}

int32_t mciGetErrorStringA(int32_t dwError, char *lpstrBuffer, int32_t uLength)
{
    for (size_t i = 0; i < sizeof errors / sizeof *errors; i++) {
        if (errors[i].code == dwError) {
            snprintf(lpstrBuffer, uLength, "%s", errors[i].text);
            return 1;
        }
    }
    if (uLength > 0)
        lpstrBuffer[0] = '\0';
    return 0;
}

int64_t mciGetDeviceIDA(const char *lpstrName)
{
    device *d = lpstrName ? find(lpstrName) : NULL;
    return d ? d->id : 0;
}

/* The mixer: one speakers destination line (component type 4) with a volume control
   (0x50030001, range 0 to 65535) and a mute control (0x20010002). */
typedef struct { int32_t cbStruct, dwDestination, dwSource, dwLineID, fdwLine, dwUser, dwComponentType, cChannels, cConnections, cControls; } MIXERLINE_HEAD;
typedef struct { int32_t cbStruct, dwLineID, dwControl, cControls, cbmxctrl; void *pamxctrl; } MIXERLINECONTROLS;
typedef struct { int32_t cbStruct, dwControlID, cChannels, item, cbDetails; void *paDetails; } MIXERCONTROLDETAILS;
typedef struct {
    int32_t cbStruct, dwControlID, dwControlType, fdwControl, cMultipleItems;
    char szShortName[16], szName[64];
    int32_t lMinimum, lMaximum, reserved[11];
} MIXERCONTROL;

#define SPEAKERS_LINE 0xFFFF0000
#define VOLUME_TYPE 0x50030001
#define MUTE_TYPE 0x20010002
static uint32_t mixer_values[2] = {65535, 0};
/* Handles 1 to MIXER_HANDLES; each stays taken until mixerClose, and with none left mixerOpen
   fails as a system out of handles does. */
#define MIXER_HANDLES 8
static int mixer_open[MIXER_HANDLES];

int32_t mixerOpen(int32_t *phmx, uint32_t uMxId, int32_t dwCallback, int32_t dwInstance, int32_t fdwOpen)
{
    (void)dwCallback; (void)dwInstance; (void)fdwOpen;
    if (uMxId != 0)
        return 2; /* MMSYSERR_BADDEVICEID */
    for (int i = 0; i < MIXER_HANDLES; i++) {
        if (!mixer_open[i]) {
            mixer_open[i] = 1;
            *phmx = i + 1;
            return 0;
        }
    }
    return 7; /* MMSYSERR_NOMEM */
}

int32_t mixerClose(int32_t hmx)
{
    if (hmx < 1 || hmx > MIXER_HANDLES || !mixer_open[hmx - 1])
        return 5; /* MMSYSERR_INVALHANDLE */
    mixer_open[hmx - 1] = 0;
    return 0;
}

int32_t mixerGetLineInfoA(int32_t hmxobj, MIXERLINE_HEAD *pmxl, int32_t fdwInfo)
{
    (void)hmxobj;
    if (fdwInfo != 3 || pmxl->dwComponentType != 4)
        return MIXERR_INVALLINE;
    pmxl->dwLineID = (int32_t)SPEAKERS_LINE;
    pmxl->cChannels = 2;
    pmxl->cControls = 2;
    return 0;
}

int32_t mixerGetLineControlsA(int32_t hmxobj, MIXERLINECONTROLS *pmxlc, int32_t fdwControls)
{
    MIXERCONTROL control;
    int volume;
    (void)hmxobj;
    if (fdwControls != 2 || (uint32_t)pmxlc->dwLineID != SPEAKERS_LINE)
        return MIXERR_INVALLINE;
    volume = (uint32_t)pmxlc->dwControl == VOLUME_TYPE;
    if (!volume && (uint32_t)pmxlc->dwControl != MUTE_TYPE)
        return MIXERR_INVALCONTROL;
    memset(&control, 0, sizeof control);
    control.cbStruct = sizeof control;
    control.dwControlID = volume ? 0 : 1;
    control.dwControlType = pmxlc->dwControl;
    snprintf(control.szShortName, sizeof control.szShortName, "%s", volume ? "Volume" : "Mute");
    snprintf(control.szName, sizeof control.szName, "%s", volume ? "Speakers Volume" : "Speakers Mute");
    control.lMaximum = volume ? 65535 : 1;
    memcpy(pmxlc->pamxctrl, &control, pmxlc->cbmxctrl < (int32_t)sizeof control ? (size_t)pmxlc->cbmxctrl : sizeof control);
    return 0;
}

int32_t mixerSetControlDetails(int32_t hmxobj, MIXERCONTROLDETAILS *pmxcd, int32_t fdwDetails)
{
    (void)hmxobj; (void)fdwDetails;
    if (pmxcd->dwControlID < 0 || pmxcd->dwControlID > 1)
        return MIXERR_INVALCONTROL;
    mixer_values[pmxcd->dwControlID] = *(uint32_t *)pmxcd->paDetails;
    return 0;
}

int32_t mixerGetControlDetailsA(int32_t hmxobj, MIXERCONTROLDETAILS *pmxcd, int32_t fdwDetails)
{
    (void)hmxobj; (void)fdwDetails;
    if (pmxcd->dwControlID < 0 || pmxcd->dwControlID > 1)
        return MIXERR_INVALCONTROL;
    *(uint32_t *)pmxcd->paDetails = mixer_values[pmxcd->dwControlID];
    return 0;
}
