/* Stand-in for winmm.dll (Mono loads it as libwinmm.so): timeGetTime, waveInGetNumDevs and the
 * mciSendStringA commands MciRecorder sends (open new type waveaudio alias X, set X ..., record X,
 * stop X, save X "path", close X).
 *
 * The microphone is a device that can't be had here; the environment variable WREPPRO_MIC names
 * the sound it hears:
 *   unset, empty, or naming a file that is missing or not 16-bit PCM WAV -> a microphone hearing
 *     silence (waveInGetNumDevs returns 1);
 *   a 16-bit PCM WAV file -> the microphone hears that file from its start, looped (any rate and
 *     channel count: channels are averaged, the rate is converted by picking the nearest sample);
 *   the word "none" -> no recording device: waveInGetNumDevs returns 0 and "open" fails.
 * A recording lasts as long as it ran in wall time between "record" and "stop"; "save" writes it
 * as a PCM WAV in the format given by "set" (8 or 16 bits). Backslashes in the save path become
 * slashes; a missing folder is not created (the save fails). Return values are MCI error numbers,
 * 0 for success. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <time.h>

#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_DEVICE_OPEN 265
#define MCIERR_CANNOT_LOAD_DRIVER 266
#define MCIERR_OUTOFRANGE 282
#define MCIERR_FILE_NOT_SAVED 286

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000.0 + ts.tv_nsec / 1e6;
}

unsigned int timeGetTime(void)
{
    return (unsigned int)(uint64_t)now_ms();
}

static int mic_none(void)
{
    const char *m = getenv("WREPPRO_MIC");
    return m && strcmp(m, "none") == 0;
}

unsigned int waveInGetNumDevs(void)
{
    return mic_none() ? 0 : 1;
}

/* The one open waveaudio device (MciRecorder opens one at a time). */
static struct {
    int open, recording;
    char alias[64];
    int channels, rate, bits;
    double started, recorded_ms;
} dev;

static uint32_t rd32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }
static void wr32(unsigned char *p, uint32_t v) { p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24; }
static void wr16(unsigned char *p, unsigned v) { p[0] = v; p[1] = v >> 8; }

/* Reads WREPPRO_MIC's samples as mono 16-bit; returns the frame count (0: silence). */
static long mic_samples(int16_t **out, int *rate)
{
    const char *path = getenv("WREPPRO_MIC");
    unsigned char h[8], fmt[16];
    int ch = 0, bits = 0, tag = 0;
    long frames = 0;
    FILE *f;
    *out = NULL;
    if (!path || !*path || !(f = fopen(path, "rb")))
        return 0;
    if (fread(h, 1, 8, f) != 8 || memcmp(h, "RIFF", 4) || fread(h, 1, 4, f) != 4 || memcmp(h, "WAVE", 4)) {
        fclose(f);
        return 0;
    }
    while (fread(h, 1, 8, f) == 8) {
        uint32_t size = rd32(h + 4);
        if (!memcmp(h, "fmt ", 4) && size >= 16) {
            if (fread(fmt, 1, 16, f) != 16)
                break;
            tag = fmt[0] | fmt[1] << 8;
            ch = fmt[2] | fmt[3] << 8;
            *rate = rd32(fmt + 4);
            bits = fmt[14] | fmt[15] << 8;
            fseek(f, (size - 16) + (size & 1), SEEK_CUR);
        } else if (!memcmp(h, "data", 4) && bits == 16 && ch > 0 && (tag == 1 || tag == 0xFFFE)) {
            int16_t *raw = malloc(size ? size : 1);
            long n = fread(raw, 2, size / 2, f) / ch, i;
            *out = malloc((n ? n : 1) * sizeof(int16_t));
            for (i = 0; i < n; i++) {
                long sum = 0;
                int c;
                for (c = 0; c < ch; c++)
                    sum += raw[i * ch + c];
                (*out)[i] = sum / ch;
            }
            free(raw);
            frames = n;
            break;
        } else {
            fseek(f, size + (size & 1), SEEK_CUR);
        }
    }
    fclose(f);
    return frames;
}

static int save_wav(const char *path)
{
    double ms = dev.recorded_ms + (dev.recording ? now_ms() - dev.started : 0);
    long frames = (long)(ms * dev.rate / 1000), i;
    int bytes = dev.bits / 8, align = bytes * dev.channels, src_rate = 0, c;
    uint32_t data = (uint32_t)(frames * align);
    unsigned char h[44];
    int16_t *mic;
    long mic_frames = mic_samples(&mic, &src_rate);
    FILE *f = fopen(path, "wb");
    if (!f) {
        free(mic);
        return MCIERR_FILE_NOT_SAVED;
    }
    memcpy(h, "RIFF", 4);
    wr32(h + 4, 36 + data);
    memcpy(h + 8, "WAVEfmt ", 8);
    wr32(h + 16, 16);
    wr16(h + 20, 1);
    wr16(h + 22, dev.channels);
    wr32(h + 24, dev.rate);
    wr32(h + 28, dev.rate * align);
    wr16(h + 32, align);
    wr16(h + 34, dev.bits);
    memcpy(h + 36, "data", 4);
    wr32(h + 40, data);
    fwrite(h, 1, 44, f);
    for (i = 0; i < frames; i++) {
        int s = mic_frames ? mic[(long)((double)i * src_rate / dev.rate) % mic_frames] : 0;
        for (c = 0; c < dev.channels; c++) {
            if (bytes == 1)
                fputc((s >> 8) + 128, f);
            else
                fputc(s & 0xFF, f), fputc((s >> 8) & 0xFF, f);
        }
    }
    free(mic);
    return fclose(f) ? MCIERR_FILE_NOT_SAVED : 0;
}

int mciSendStringA(const char *command, char *ret, unsigned int retlen, int hwnd)
{
    char verb[32] = "", alias[64] = "", rest[1024] = "";
    int n = 0;
    if (ret && retlen)
        ret[0] = 0;
    sscanf(command, " %31s %63s %n", verb, alias, &n);
    if (n)
        snprintf(rest, sizeof rest, "%s", command + n);

    if (!strcmp(verb, "open")) {
        char type[64], al[64];
        if (strcmp(alias, "new") || sscanf(rest, "type %63s alias %63s", type, al) != 2 || strcmp(type, "waveaudio"))
            return MCIERR_UNRECOGNIZED_COMMAND;
        if (mic_none())
            return MCIERR_CANNOT_LOAD_DRIVER;
        if (dev.open)
            return MCIERR_DEVICE_OPEN;
        memset(&dev, 0, sizeof dev);
        dev.open = 1;
        snprintf(dev.alias, sizeof dev.alias, "%s", al);
        dev.channels = 1, dev.rate = 11025, dev.bits = 8; /* waveaudio's own default format */
        return 0;
    }
    if (!dev.open || strcmp(alias, dev.alias))
        return MCIERR_INVALID_DEVICE_NAME;

    if (!strcmp(verb, "set")) {
        char *p = rest, key[32];
        int val, k;
        while (sscanf(p, "%31s %n", key, &k) == 1) {
            p += k;
            if (!strcmp(key, "time") || !strcmp(key, "format") || !strcmp(key, "milliseconds"))
                continue;
            if (sscanf(p, "%d %n", &val, &k) != 1)
                return MCIERR_UNRECOGNIZED_COMMAND;
            p += k;
            if (!strcmp(key, "channels"))
                dev.channels = val;
            else if (!strcmp(key, "samplespersec"))
                dev.rate = val;
            else if (!strcmp(key, "bitspersample"))
                dev.bits = val;
            else if (strcmp(key, "bytespersec") && strcmp(key, "alignment"))
                return MCIERR_UNRECOGNIZED_COMMAND;
        }
        if (dev.channels < 1 || dev.rate < 1 || (dev.bits != 8 && dev.bits != 16))
            return MCIERR_OUTOFRANGE;
        return 0;
    }
    if (!strcmp(verb, "record")) {
        if (!dev.recording)
            dev.recording = 1, dev.started = now_ms();
        return 0;
    }
    if (!strcmp(verb, "stop")) {
        if (dev.recording)
            dev.recorded_ms += now_ms() - dev.started, dev.recording = 0;
        return 0;
    }
    if (!strcmp(verb, "save")) {
        char path[1024], *p;
        if (sscanf(rest, " \"%1023[^\"]\"", path) != 1 && sscanf(rest, "%1023s", path) != 1)
            return MCIERR_UNRECOGNIZED_COMMAND;
        for (p = path; *p; p++)
            if (*p == '\\')
                *p = '/';
        return save_wav(path);
    }
    if (!strcmp(verb, "close")) {
        dev.open = 0;
        return 0;
    }
    return MCIERR_UNRECOGNIZED_COMMAND;
}
