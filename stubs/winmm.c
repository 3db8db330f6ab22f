/* Stand-in for winmm.dll, Windows' MIDI output, which this machine lacks: Mono loads it as
   libwinmm.so for DllImport("winmm.dll"). Each call answers 0 (no error) and writes one line,
   the function's name and what it was sent, to the file WINMM_LOG names, else to stderr. */
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

typedef struct { unsigned char *lpData; uint32_t dwBufferLength; } MIDIHDR;

static uint32_t logline(const char *format, ...)
{
    const char *name = getenv("WINMM_LOG");
    FILE *out = name ? fopen(name, "a") : stderr;
    va_list args;
    if (!out) return 0;
    va_start(args, format);
    vfprintf(out, format, args);
    va_end(args);
    if (out != stderr) fclose(out);
    return 0;
}

uint32_t midiOutOpen(uint32_t *hmo, uint32_t uDeviceID, uint32_t dwCallback, uint32_t dwCallbackInstance, uint32_t dwFlags)
{
    *hmo = 1;
    return logline("midiOutOpen %08X\n", uDeviceID);
}

uint32_t midiOutClose(uint32_t hmo) { return logline("midiOutClose\n"); }
uint32_t midiOutReset(uint32_t hmo) { return logline("midiOutReset\n"); }
uint32_t midiOutShortMsg(uint32_t hmo, uint32_t dwMsg) { return logline("midiOutShortMsg %06X\n", dwMsg); }
uint32_t midiOutPrepareHeader(uint32_t hmo, MIDIHDR *hdr, uint32_t cbMidiOutHdr) { return logline("midiOutPrepareHeader\n"); }
uint32_t midiOutUnprepareHeader(uint32_t hmo, MIDIHDR *hdr, uint32_t cbMidiOutHdr) { return logline("midiOutUnprepareHeader\n"); }

uint32_t midiOutLongMsg(uint32_t hmo, MIDIHDR *hdr, uint32_t cbMidiOutHdr)
{
    char text[3 * 256 + 1] = "";
    for (uint32_t i = 0; i < hdr->dwBufferLength && i < 256; i++)
        sprintf(text + 3 * i, " %02X", hdr->lpData[i]);
    return logline("midiOutLongMsg%s\n", text);
}
