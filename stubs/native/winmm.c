/* Stand-in for the Windows winmm.dll calls that Org.Mentalis.Multimedia.MediaFile makes
 * (mciSendStringA, mciGetErrorStringA): the Media Control Interface and a sound device that
 * plays nothing. Mono maps "winmm" to this library through the <dllmap> in WS4000.exe.config.
 * Each alias opened keeps its mode (playing, paused, stopped), position and volume; a playing
 * file stops at its end by the clock. Its length is read from the file: a WAV header's data size
 * and byte rate, or the MPEG audio frame headers of an MP3 summed. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define IS(a, b) (strcasecmp(a, b) == 0)

#define ERR_UNRECOGNIZED_COMMAND 261
#define ERR_INVALID_DEVICE_NAME 263
#define ERR_FILE_NOT_FOUND 275
#define ERR_DUPLICATE_ALIAS 289
#define ERR_BAD_TIME_FORMAT 293
#define ERR_INVALID_FILE 296

static const struct { unsigned code; const char *text; } errors[] = {
    {ERR_UNRECOGNIZED_COMMAND, "The driver cannot recognize the specified command."},
    {ERR_INVALID_DEVICE_NAME, "The specified device is not open or is not recognized by MCI."},
    {ERR_FILE_NOT_FOUND, "Cannot find the specified file. Make sure the path and filename are correct."},
    {ERR_DUPLICATE_ALIAS, "The specified alias is already being used in this application. Use a unique alias."},
    {ERR_BAD_TIME_FORMAT, "The specified value for the time format is invalid."},
    {ERR_INVALID_FILE, "The specified file cannot be played on the specified MCI device. The file may be corrupt, not in the correct format, or no file handler available for this format."},
};

enum { PLAYING, PAUSED, STOPPED };
static const char *modes[] = {"playing", "paused", "stopped"};

struct device {
    struct device *next;
    char *alias;
    int mode;
    long length, pos, start, volume; /* milliseconds; volume 0 to 1000 */
};

static struct device *devices;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static long now(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000 + t.tv_nsec / 1000000;
}

/* Milliseconds of PCM data: the "data" chunk's size over the "fmt " chunk's byte rate. */
static long wav_length(const unsigned char *b, long n)
{
    long i = 12, rate = 0, size;
    while (i + 8 <= n) {
        size = b[i + 4] | b[i + 5] << 8 | b[i + 6] << 16 | (long)b[i + 7] << 24;
        if (memcmp(b + i, "fmt ", 4) == 0 && i + 20 <= n)
            rate = b[i + 16] | b[i + 17] << 8 | b[i + 18] << 16 | (long)b[i + 19] << 24;
        else if (memcmp(b + i, "data", 4) == 0)
            return rate > 0 ? size * 1000 / rate : -1;
        i += 8 + size + (size & 1);
    }
    return -1;
}

/* Milliseconds of MPEG audio Layer III: the samples of every frame header found, over its sample
 * rate. An ID3v2 tag at the start is skipped; bytes that are no frame header are stepped over. */
static long mp3_length(const unsigned char *b, long n)
{
    static const int kbps[2][16] = {
        {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 0},
        {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160, 0}};
    static const int rates[3] = {44100, 48000, 32000};
    double ms = 0;
    long i = 0;
    if (n > 10 && memcmp(b, "ID3", 3) == 0)
        i = 10 + ((b[6] & 0x7f) << 21 | (b[7] & 0x7f) << 14 | (b[8] & 0x7f) << 7 | (b[9] & 0x7f));
    while (i + 4 <= n) {
        /* version 3 is MPEG-1, 2 MPEG-2, 0 MPEG-2.5; layer 1 is Layer III */
        int version = b[i + 1] >> 3 & 3, layer = b[i + 1] >> 1 & 3;
        int bitrate = b[i + 2] >> 4, rate = b[i + 2] >> 2 & 3, padding = b[i + 2] >> 1 & 1;
        int samples = version == 3 ? 1152 : 576;
        if (b[i] != 0xff || (b[i + 1] & 0xe0) != 0xe0 || version == 1 || layer != 1
                || bitrate == 0 || bitrate == 15 || rate == 3) {
            i++;
            continue;
        }
        rate = rates[rate] >> (version == 3 ? 0 : version == 2 ? 1 : 2);
        i += samples / 8 * kbps[version != 3][bitrate] * 1000 / rate + padding;
        ms += samples * 1000.0 / rate;
    }
    return ms > 0 ? (long)ms : -1;
}

static unsigned read_length(const char *path, long *length)
{
    FILE *f = fopen(path, "rb");
    unsigned char *b;
    long n;
    if (f == NULL)
        return ERR_FILE_NOT_FOUND;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    rewind(f);
    b = malloc(n + 1);
    n = fread(b, 1, n, f);
    fclose(f);
    if (n >= 12 && memcmp(b, "RIFF", 4) == 0 && memcmp(b + 8, "WAVE", 4) == 0)
        *length = wav_length(b, n);
    else
        *length = mp3_length(b, n);
    free(b);
    return *length < 0 ? ERR_INVALID_FILE : 0;
}

/* The link that holds the device of this alias, or the empty link at the end of the list. */
static struct device **find(const char *alias)
{
    struct device **p = &devices;
    while (*p != NULL && !IS((*p)->alias, alias))
        p = &(*p)->next;
    return p;
}

/* Splits a command into words in place; a word in double quotes may hold spaces. */
static int split(char *s, char **words, int max)
{
    int n = 0;
    char *end;
    while (n < max) {
        while (*s == ' ' || *s == '\t')
            s++;
        if (*s == '\0')
            break;
        if (*s == '"') {
            words[n++] = ++s;
            end = strchr(s, '"');
            if (end == NULL)
                end = s + strlen(s);
        } else {
            words[n++] = s;
            end = s + strcspn(s, " \t");
        }
        if (*end == '\0')
            break;
        *end = '\0';
        s = end + 1;
    }
    return n;
}

/* open <file> [type <device>] [alias <alias>] */
static unsigned open_file(char **w, int n)
{
    const char *alias = w[1];
    struct device **p;
    long length;
    unsigned err;
    int i;
    for (i = 2; i + 1 < n; i += 2) {
        if (IS(w[i], "alias"))
            alias = w[i + 1];
        else if (!IS(w[i], "type"))
            return ERR_UNRECOGNIZED_COMMAND;
    }
    if (i != n)
        return ERR_UNRECOGNIZED_COMMAND;
    p = find(alias);
    if (*p != NULL)
        return ERR_DUPLICATE_ALIAS;
    err = read_length(w[1], &length);
    if (err != 0)
        return err;
    *p = calloc(1, sizeof **p);
    (*p)->alias = strdup(alias);
    (*p)->mode = STOPPED;
    (*p)->length = length;
    (*p)->volume = 1000;
    return 0;
}

static unsigned run(char **w, int n, char *ret, unsigned retlen)
{
    struct device **p, *d;
    long value = -1;
    if (n >= 2 && IS(w[0], "open"))
        return open_file(w, n);
    if (n < 2)
        return ERR_UNRECOGNIZED_COMMAND;
    p = find(w[1]);
    d = *p;
    if (d == NULL)
        return ERR_INVALID_DEVICE_NAME;
    if (d->mode == PLAYING && now() - d->start >= d->length) {
        d->mode = STOPPED;
        d->pos = 0;
    }
    if (n == 2 && IS(w[0], "play")) {
        if (d->mode != PLAYING)
            d->start = now() - d->pos;
        d->mode = PLAYING;
    } else if (n == 2 && IS(w[0], "pause")) {
        if (d->mode == PLAYING) {
            d->pos = now() - d->start;
            d->mode = PAUSED;
        }
    } else if (n == 2 && IS(w[0], "stop")) {
        d->mode = STOPPED;
        d->pos = 0;
    } else if (n == 2 && IS(w[0], "close")) {
        *p = d->next;
        free(d->alias);
        free(d);
    } else if (n == 3 && IS(w[0], "status") && IS(w[2], "mode")) {
        if (ret != NULL && retlen > 0)
            snprintf(ret, retlen, "%s", modes[d->mode]);
    } else if (n == 3 && IS(w[0], "status") && IS(w[2], "length")) {
        value = d->length;
    } else if (n == 3 && IS(w[0], "status") && IS(w[2], "volume")) {
        value = d->volume;
    } else if (n == 5 && IS(w[0], "setaudio") && IS(w[2], "volume") && IS(w[3], "to")) {
        d->volume = atol(w[4]);
    } else if (n == 5 && IS(w[0], "set") && IS(w[2], "time") && IS(w[3], "format")) {
        if (!IS(w[4], "ms") && !IS(w[4], "milliseconds"))
            return ERR_BAD_TIME_FORMAT;
    } else {
        return ERR_UNRECOGNIZED_COMMAND;
    }
    if (value >= 0 && ret != NULL && retlen > 0)
        snprintf(ret, retlen, "%ld", value);
    return 0;
}

unsigned mciSendStringA(const char *command, char *ret, unsigned retlen, void *callback)
{
    char *s = strdup(command), *words[8];
    int n = split(s, words, 8);
    unsigned err;
    if (ret != NULL && retlen > 0)
        ret[0] = '\0';
    pthread_mutex_lock(&lock);
    err = run(words, n, ret, retlen);
    pthread_mutex_unlock(&lock);
    free(s);
    return err;
}

int mciGetErrorStringA(unsigned err, char *text, unsigned len)
{
    size_t i;
    for (i = 0; i < sizeof errors / sizeof errors[0]; i++) {
        if (errors[i].code == err) {
            snprintf(text, len, "%s", errors[i].text);
            return 1;
        }
    }
    return 0;
}
