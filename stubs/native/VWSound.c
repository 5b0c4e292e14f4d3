/* Stand-in for VWSound.dll (Mono loads it as libVWSound.so), the sound player library that
 * UserControlPlayer and UserControlRecCheck call: Open, GetFileInfo, Play, Pause, Stop, Seek,
 * GetTimeCounter, GetLevel, GetVolume, SetVolume, SetSpeed, Close.
 *
 * Files: a RIFF WAV with PCM samples (format 1 or extensible) is read as it is; its BitsPerSample
 * is reported as written, so a 24-bit file reports 24. A file named *.mp3 is read with libmpg123.
 * Anything else cannot be opened: VWSoundOpen returns NULL and VWSoundGetFileInfo on NULL fills
 * zeros. File names arrive as UTF-16; backslashes in them become slashes.
 * Times (TotalTime, Seek, GetTimeCounter) count samples per channel at the file's own rate.
 * There is no sound device: playing is timed, not heard. The counter advances with wall time x
 * speed while playing and stops at the end. GetLevel is the peak of the samples in the 50 ms
 * from the counter on (0 to 32767; 0 when not playing). A handle is a pointer to a malloc'd
 * struct; calls with a handle that is not open (NULL, or already closed) do nothing and
 * return 0. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <strings.h>
#include <time.h>
#include <mpg123.h>

typedef struct {
    int64_t TotalTime;
    int BitsPerSec, SamplesPerSec, BitsPerSample, Channels, FormatTag, bVBR;
} VWFILEINFO;

typedef struct Sound {
    struct Sound *next;
    VWFILEINFO info;
    FILE *wav;             /* WAV: the file, data from data_at */
    long data_at;
    int align;
    mpg123_handle *mp3;    /* MP3: the decoder */
    int playing;
    double pos, since;     /* counter = pos + (now - since) * rate * speed while playing */
    double speed;
} Sound;

static Sound *sounds;      /* the open handles */
static int volume = 65535;

static double now_s(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

static Sound *find(Sound *h)
{
    Sound *s;
    for (s = sounds; s && s != h; s = s->next)
        ;
    return s;
}

static double counter(Sound *s)
{
    double c = s->pos;
    if (s->playing)
        c += (now_s() - s->since) * s->info.SamplesPerSec * s->speed;
    if (c >= s->info.TotalTime) {
        c = s->pos = s->info.TotalTime;
        s->playing = 0;
    }
    return c;
}

static uint32_t rd32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }

static int open_wav(Sound *s, FILE *f)
{
    unsigned char h[12], fmt[16];
    if (fread(h, 1, 12, f) != 12 || memcmp(h, "RIFF", 4) || memcmp(h + 8, "WAVE", 4))
        return 0;
    while (fread(h, 1, 8, f) == 8) {
        uint32_t size = rd32(h + 4);
        if (!memcmp(h, "fmt ", 4) && size >= 16) {
            if (fread(fmt, 1, 16, f) != 16)
                return 0;
            s->info.FormatTag = fmt[0] | fmt[1] << 8;
            s->info.Channels = fmt[2] | fmt[3] << 8;
            s->info.SamplesPerSec = rd32(fmt + 4);
            s->info.BitsPerSec = rd32(fmt + 8) * 8;
            s->align = fmt[12] | fmt[13] << 8;
            s->info.BitsPerSample = fmt[14] | fmt[15] << 8;
            fseek(f, (size - 16) + (size & 1), SEEK_CUR);
        } else if (!memcmp(h, "data", 4)) {
            if ((s->info.FormatTag != 1 && s->info.FormatTag != 0xFFFE) || s->align <= 0 ||
                s->info.SamplesPerSec <= 0 || s->info.BitsPerSample < 8)
                return 0;
            s->data_at = ftell(f);
            s->info.TotalTime = size / s->align;
            s->wav = f;
            return 1;
        } else {
            fseek(f, size + (size & 1), SEEK_CUR);
        }
    }
    return 0;
}

static int open_mp3(Sound *s, const char *path)
{
    long rate;
    int ch, enc;
    off_t len;
    struct mpg123_frameinfo fi;
    const long *rates;
    size_t n, i;
    mpg123_init();
    if (!(s->mp3 = mpg123_new(NULL, NULL)))
        return 0;
    mpg123_param(s->mp3, MPG123_ADD_FLAGS, MPG123_QUIET, 0);
    mpg123_format_none(s->mp3);
    mpg123_rates(&rates, &n);
    for (i = 0; i < n; i++)
        mpg123_format(s->mp3, rates[i], MPG123_MONO | MPG123_STEREO, MPG123_ENC_SIGNED_16);
    if (mpg123_open(s->mp3, path) != MPG123_OK || mpg123_getformat(s->mp3, &rate, &ch, &enc) != MPG123_OK ||
        mpg123_scan(s->mp3) != MPG123_OK || (len = mpg123_length(s->mp3)) <= 0 ||
        mpg123_info(s->mp3, &fi) != MPG123_OK)
        return 0;
    s->info.TotalTime = len;
    s->info.SamplesPerSec = rate;
    s->info.Channels = ch;
    s->info.BitsPerSample = 16;
    s->info.BitsPerSec = fi.bitrate * 1000;
    s->info.FormatTag = 0x55;   /* WAVE_FORMAT_MPEGLAYER3 */
    s->info.bVBR = fi.vbr != MPG123_CBR;
    s->align = 2 * ch;
    return 1;
}

static void free_sound(Sound *s)
{
    if (s->wav)
        fclose(s->wav);
    if (s->mp3)
        mpg123_delete(s->mp3);
    free(s);
}

Sound *VWSoundOpen(const uint16_t *filename, int64_t nstart, int64_t nend, void *hwnd)
{
    char path[4096];
    size_t o = 0;
    const char *dot;
    FILE *f;
    Sound *s;
    /* UTF-16 to UTF-8 */
    for (; *filename && o + 4 < sizeof path; filename++) {
        uint32_t c = *filename;
        if (c >= 0xD800 && c < 0xDC00 && filename[1] >= 0xDC00 && filename[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++filename - 0xDC00);
        if (c == '\\')
            c = '/';
        if (c < 0x80)
            path[o++] = c;
        else if (c < 0x800)
            path[o++] = 0xC0 | c >> 6, path[o++] = 0x80 | (c & 0x3F);
        else if (c < 0x10000)
            path[o++] = 0xE0 | c >> 12, path[o++] = 0x80 | (c >> 6 & 0x3F), path[o++] = 0x80 | (c & 0x3F);
        else
            path[o++] = 0xF0 | c >> 18, path[o++] = 0x80 | (c >> 12 & 0x3F), path[o++] = 0x80 | (c >> 6 & 0x3F),
            path[o++] = 0x80 | (c & 0x3F);
    }
    path[o] = 0;
    if (!(f = fopen(path, "rb")))
        return NULL;
    s = calloc(1, sizeof *s);
    s->speed = 1;
    dot = strrchr(path, '.');
    if (!open_wav(s, f)) {
        fclose(f);
        if (!dot || strcasecmp(dot, ".mp3") || !open_mp3(s, path)) {
            free_sound(s);
            return NULL;
        }
    }
    s->next = sounds;
    sounds = s;
    return s;
}

int VWSoundGetFileInfo(Sound *h, VWFILEINFO *fileinfo)
{
    Sound *s = find(h);
    if (!s) {
        memset(fileinfo, 0, sizeof *fileinfo);
        return 0;
    }
    *fileinfo = s->info;
    return 1;
}

int VWSoundPlay(Sound *h)
{
    Sound *s = find(h);
    if (!s)
        return 0;
    if (!s->playing && s->pos < s->info.TotalTime)
        s->playing = 1, s->since = now_s();
    return 1;
}

int VWSoundPause(Sound *h)
{
    Sound *s = find(h);
    if (!s)
        return 0;
    s->pos = counter(s);
    s->playing = 0;
    return 1;
}

int VWSoundStop(Sound *h)
{
    Sound *s = find(h);
    if (!s)
        return 0;
    s->playing = 0;
    s->pos = 0;
    return 1;
}

int VWSoundSeek(Sound *h, int64_t time)
{
    Sound *s = find(h);
    if (!s)
        return 0;
    counter(s);
    s->pos = time < 0 ? 0 : time > s->info.TotalTime ? s->info.TotalTime : time;
    s->since = now_s();
    return 1;
}

int64_t VWSoundGetTimeCounter(Sound *h)
{
    Sound *s = find(h);
    return s ? (int64_t)counter(s) : 0;
}

int VWSoundSetSpeed(Sound *h, double speed, int bpitch)
{
    Sound *s = find(h);
    if (!s || speed <= 0)
        return 0;
    s->pos = counter(s);
    s->since = now_s();
    s->speed = speed;
    return 1;
}

int VWSoundGetLevel(Sound *h)
{
    Sound *s = find(h);
    int16_t buf[4096];
    int64_t at;
    long want, got = 0, i;
    int peak = 0, bytes;
    if (!s)
        return 0;
    at = (int64_t)counter(s);
    if (!s->playing)
        return 0;
    want = s->info.SamplesPerSec / 20;
    if (s->wav) {
        unsigned char frame[64];
        bytes = s->info.BitsPerSample / 8;
        fseek(s->wav, s->data_at + at * s->align, SEEK_SET);
        for (i = 0; i < want && s->align <= (int)sizeof frame && fread(frame, s->align, 1, s->wav) == 1; i++) {
            int v = bytes == 1 ? (frame[0] - 128) << 8 : (int16_t)(frame[bytes - 2] | frame[bytes - 1] << 8);
            if (abs(v) > peak)
                peak = abs(v);
        }
    } else {
        size_t done;
        mpg123_seek(s->mp3, at, SEEK_SET);
        while (got < want && mpg123_read(s->mp3, buf, sizeof buf, &done) == MPG123_OK && done) {
            for (i = 0; i < (long)(done / 2); i++)
                if (abs(buf[i]) > peak)
                    peak = abs(buf[i]);
            got += done / s->align;
        }
    }
    return peak > 32767 ? 32767 : peak;
}

int VWSoundGetVolume(void)
{
    return volume;
}

int64_t VWSoundSetVolume(int v)
{
    volume = v < 0 ? 0 : v > 65535 ? 65535 : v;
    return 1;
}

int VWSoundClose(Sound *h)
{
    Sound **p;
    for (p = &sounds; *p; p = &(*p)->next)
        if (*p == h) {
            *p = h->next;
            free_sound(h);
            return 1;
        }
    return 0;
}
