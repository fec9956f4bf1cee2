/*
 * Stand-in for the K8055 USB I/O card driver DLL ("k8055d.dll").
 * No hardware: the cards live in a plain text state file named by the
 * environment variable K8055_STATE (default "k8055.state" in the current
 * folder). One line per card present:
 *   address  8 digital outputs  5 digital inputs  AI1 AI2  AO1 AO2
 *   0 00000000 00000 128 153 0 0
 * Lines starting with '#' are comments and are kept when the file is
 * written back. The file is read again on every call, so inputs can be
 * changed by hand while the program runs; calls that change outputs write
 * the file back.
 * Build: gcc -shared -fPIC -o libk8055d.so k8055d.c
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

#define MAXCARDS 4
#define MAXHDR 1024

struct card {
    int present;
    char dout[9];   /* outputs 1..8 as '0'/'1' */
    char din[6];    /* inputs 1..5 as '0'/'1' */
    int ain[2];     /* analog inputs 1..2, 0..255 */
    int aout[2];    /* analog outputs 1..2, 0..255 */
};

static struct card cards[MAXCARDS];
static char header[MAXHDR];     /* '#' lines, written back unchanged */
static int current = -1;        /* selected card address, -1 = none */

static const char *state_path(void)
{
    const char *p = getenv("K8055_STATE");
    return (p && *p) ? p : "k8055.state";
}

static int bits_ok(const char *s, size_t n)
{
    size_t i;
    if (strlen(s) != n) return 0;
    for (i = 0; i < n; i++)
        if (s[i] != '0' && s[i] != '1') return 0;
    return 1;
}

static int clamp(int v) { return v < 0 ? 0 : (v > 255 ? 255 : v); }

/* Read the state file; a missing file means no cards present. */
static void load(void)
{
    FILE *f;
    char line[256], dout[32], din[32];
    int addr, a1, a2, o1, o2;

    memset(cards, 0, sizeof cards);
    header[0] = '\0';
    f = fopen(state_path(), "r");
    if (!f) return;
    while (fgets(line, sizeof line, f)) {
        if (line[0] == '#') {
            if (strlen(header) + strlen(line) + 2 < MAXHDR) {
                strcat(header, line);
                if (line[strlen(line) - 1] != '\n') strcat(header, "\n");
            }
            continue;
        }
        if (sscanf(line, "%d %31s %31s %d %d %d %d",
                   &addr, dout, din, &a1, &a2, &o1, &o2) != 7)
            continue;
        if (addr < 0 || addr >= MAXCARDS) continue;
        if (!bits_ok(dout, 8) || !bits_ok(din, 5)) continue;
        cards[addr].present = 1;
        memcpy(cards[addr].dout, dout, 9);
        memcpy(cards[addr].din, din, 6);
        cards[addr].ain[0] = clamp(a1);
        cards[addr].ain[1] = clamp(a2);
        cards[addr].aout[0] = clamp(o1);
        cards[addr].aout[1] = clamp(o2);
    }
    fclose(f);
}

/* Write all cards back (via a temporary file, then rename). */
static void save(void)
{
    char tmp[1024];
    FILE *f;
    int i;

    snprintf(tmp, sizeof tmp, "%s.tmp", state_path());
    f = fopen(tmp, "w");
    if (!f) return;
    fputs(header, f);
    for (i = 0; i < MAXCARDS; i++)
        if (cards[i].present)
            fprintf(f, "%d %s %s %d %d %d %d\n", i, cards[i].dout,
                    cards[i].din, cards[i].ain[0], cards[i].ain[1],
                    cards[i].aout[0], cards[i].aout[1]);
    if (fclose(f) == 0)
        rename(tmp, state_path());
    else
        remove(tmp);
}

/* Reload and answer the current card, or NULL when there is none. */
static struct card *cur(void)
{
    load();
    if (current < 0 || current >= MAXCARDS || !cards[current].present)
        return NULL;
    return &cards[current];
}

int32_t OpenDevice(int32_t CardAddress)
{
    load();
    if (CardAddress < 0 || CardAddress >= MAXCARDS || !cards[CardAddress].present)
        return -1;
    current = CardAddress;
    return CardAddress;
}

void CloseDevice(void)
{
    current = -1;
}

int32_t Version(void)
{
    return (4 << 24) | (0 << 16) | (0 << 8) | 0;   /* 4.0.0.0 */
}

int32_t SetCurrentDevice(int32_t CardAddress)
{
    return OpenDevice(CardAddress);
}

int32_t ReadAnalogChannel(int32_t Channel)
{
    struct card *c = cur();
    if (!c || Channel < 1 || Channel > 2) return 0;
    return c->ain[Channel - 1];
}

void OutputAnalogChannel(int32_t Channel, int32_t Data)
{
    struct card *c = cur();
    if (!c || Channel < 1 || Channel > 2) return;
    c->aout[Channel - 1] = Data < 0 ? 0 : (Data > 255 ? 255 : (int)Data);
    save();
}

void SetDigitalChannel(int32_t Channel)
{
    struct card *c = cur();
    if (!c || Channel < 1 || Channel > 8) return;
    c->dout[Channel - 1] = '1';
    save();
}

void ClearDigitalChannel(int32_t Channel)
{
    struct card *c = cur();
    if (!c || Channel < 1 || Channel > 8) return;
    c->dout[Channel - 1] = '0';
    save();
}

void SetAllDigital(void)
{
    struct card *c = cur();
    if (!c) return;
    memset(c->dout, '1', 8);
    save();
}

int32_t ReadDigitalChannel(int32_t Channel)
{
    struct card *c = cur();
    if (!c || Channel < 1 || Channel > 5) return 0;
    return c->din[Channel - 1] == '1';
}
