/* Stand-in for the Windows sound device (winmm.dll) that NAudio's WaveOut calls: Mono has no
 * winmm, so this library reports one output device, accepts open, write, volume and close, and
 * plays nothing. Built with gcc into libwinmm.so beside the exe. */
#include <stdint.h>
#include <string.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define WHDR_DONE 1

typedef struct {
    char *data;
    uint32_t bufferLength;
    uint32_t bytesRecorded;
    intptr_t user;
    uint32_t flags;
    uint32_t loops;
    void *next;
    intptr_t reserved;
} wave_header;

static uint32_t volume = 0xFFFFFFFF;
static const char device_name[] = "Stand-in sound device";

uint32_t waveOutGetNumDevs(void) { return 1; }

/* Fills the capabilities (WAVEOUTCAPS, 52 bytes, or WAVEOUTCAPS2 with three GUIDs, 100): the
 * product name is 32 one-byte characters, or two-byte ones when the size says so (84 or 132). */
static uint32_t get_caps(intptr_t device, unsigned char *caps, uint32_t size)
{
    int wide = size == 84 || size == 132, i, n = (int)strlen(device_name);
    if (device != 0 && device != -1) return MMSYSERR_BADDEVICEID;
    memset(caps, 0, size);
    for (i = 0; i < n && i < 31; i++) {
        if (wide) caps[8 + 2 * i] = (unsigned char)device_name[i];
        else caps[8 + i] = (unsigned char)device_name[i];
    }
    caps[(wide ? 72 : 40)] = 0xFF;     /* supported formats */
    caps[(wide ? 76 : 44)] = 2;        /* channels */
    return MMSYSERR_NOERROR;
}

uint32_t waveOutGetDevCaps(intptr_t device, unsigned char *caps, uint32_t size) { return get_caps(device, caps, size); }
uint32_t waveOutGetDevCapsA(intptr_t device, unsigned char *caps, uint32_t size) { return get_caps(device, caps, size); }
uint32_t waveOutGetDevCapsW(intptr_t device, unsigned char *caps, uint32_t size) { return get_caps(device, caps, size); }

uint32_t waveOutOpen(intptr_t *handle, intptr_t device, void *format, intptr_t callback, intptr_t instance, uint32_t flags)
{
    if (device != 0 && device != -1) return MMSYSERR_BADDEVICEID;
    if (handle) *handle = 1;
    return MMSYSERR_NOERROR;
}

uint32_t waveOutClose(intptr_t handle) { return MMSYSERR_NOERROR; }
uint32_t waveOutPrepareHeader(intptr_t handle, wave_header *header, uint32_t size) { return MMSYSERR_NOERROR; }
uint32_t waveOutUnprepareHeader(intptr_t handle, wave_header *header, uint32_t size) { return MMSYSERR_NOERROR; }

/* Nothing is played: the buffer is handed back as done at once. */
uint32_t waveOutWrite(intptr_t handle, wave_header *header, uint32_t size)
{
    if (header) header->flags |= WHDR_DONE;
    return MMSYSERR_NOERROR;
}

uint32_t waveOutReset(intptr_t handle) { return MMSYSERR_NOERROR; }
uint32_t waveOutPause(intptr_t handle) { return MMSYSERR_NOERROR; }
uint32_t waveOutRestart(intptr_t handle) { return MMSYSERR_NOERROR; }
uint32_t waveOutSetVolume(intptr_t handle, uint32_t value) { volume = value; return MMSYSERR_NOERROR; }
uint32_t waveOutGetVolume(intptr_t handle, uint32_t *value) { if (value) *value = volume; return MMSYSERR_NOERROR; }

uint32_t waveOutGetPosition(intptr_t handle, unsigned char *time, uint32_t size)
{
    memset(time, 0, size);
    return MMSYSERR_NOERROR;
}
