/* Stand-in for the tester's native USB driver DLL ISIUCom (loaded by Mono as libISIUCom.so).
   With ISIUCOM_BOARD unset there is no device: every open gives the invalid handle, every query and transfer
   fails, and every setting is ignored. The program then takes its own hardware-absent path.
   ISIUCOM_BOARD="NAME,VID,PID" (ids in hex, e.g. "Ezusb-0,0547,1013") attaches one plain board under that
   driver name: OpenUSBHandle("\\.\NAME") gives its handle and GetDevDescr its ids. The board keeps in memory,
   per address, the words last written there (a single write keeps one word, a burst all of its words); a
   single read gives the last word kept, a burst read the kept words in turn and the last one again once they
   run out (0 where nothing was written). Nothing else of a board (head, measurements, flags) is modelled. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define INVALID_HANDLE 0xFFFFFFFFu
#define BOARD 1u
#define OK(h) ((h) == BOARD && attached)

static uint32_t vid, pid;
static int attached;
static struct { uint16_t *w; uint32_t n; } mem[65536];

static void keep(uint16_t addr, const uint16_t *w, uint32_t n)
{
    mem[addr].w = realloc(mem[addr].w, (n ? n : 1) * sizeof(uint16_t));
    memcpy(mem[addr].w, w, n * sizeof(uint16_t));
    mem[addr].n = n;
}

static uint16_t word(uint16_t addr, uint32_t i)
{
    uint32_t n = mem[addr].n;
    return n == 0 ? 0 : mem[addr].w[i < n ? i : n - 1];
}

uint32_t OpenUSBHandle(const char *name)
{
    const char *cfg = getenv("ISIUCOM_BOARD"), *base = strrchr(name, '\\');
    char want[64];
    if (!cfg || sscanf(cfg, "%63[^,],%x,%x", want, &vid, &pid) != 3) return INVALID_HANDLE;
    if (strcmp(base ? base + 1 : name, want)) return INVALID_HANDLE;
    attached = 1;
    return BOARD;
}
void CloseUSBHandle(uint32_t h) { (void)h; }
uint32_t GetPtr(uint32_t h) { return OK(h) ? BOARD : INVALID_HANDLE; }
int32_t GetDevDescr(uint32_t h, uint32_t *vendor, uint32_t *product)
{
    *vendor = OK(h) ? vid : 0; *product = OK(h) ? pid : 0; return OK(h);
}
int64_t GetPipeInfo(uint32_t h) { (void)h; return 0; }
int32_t SingleWrite(uint32_t h, uint16_t addr, uint16_t data)
{
    if (!OK(h)) return 0;
    keep(addr, &data, 1);
    return 1;
}
int32_t SingleRead(uint32_t h, uint16_t addr, uint16_t *data) { *data = OK(h) ? word(addr, 0xFFFFFFFFu) : 0; return OK(h); }
int32_t BurstFifoRead(uint32_t h, uint16_t addr, uint32_t *len, uint16_t *p)
{
    if (!OK(h)) { *len = 0; return 0; }
    for (uint32_t i = 0; i < *len; i++) p[i] = word(addr, i);
    return 1;
}
int32_t BurstFifoReadSpecial(uint32_t h, uint16_t addr, uint32_t *len, uint16_t *p)
{
    if (!OK(h)) { *len = 0; return 0; }
    if (*len > mem[addr].n) *len = mem[addr].n;
    for (uint32_t i = 0; i < *len; i++) p[i] = word(addr, i);
    return 1;
}
int32_t BurstFifoWrite(uint32_t h, uint16_t addr, uint32_t *len, uint16_t *p)
{
    if (!OK(h)) { *len = 0; return 0; }
    keep(addr, p, *len);
    return 1;
}
void SetSlowIO(uint32_t h, int32_t v) { (void)h; (void)v; }
int32_t GetQST2USB(uint32_t h) { (void)h; return 0; }
void SetQST2USB(uint32_t h, int32_t v) { (void)h; (void)v; }
int32_t GetResetCS(uint32_t h) { (void)h; return 0; }
void SetResetCS(uint32_t h, int32_t v) { (void)h; (void)v; }
uint16_t GetUSBRegDirect(uint32_t h) { (void)h; return 0; }
void SetUSBRegDirect(uint32_t h, uint16_t v) { (void)h; (void)v; }
void SetA3Instr(uint32_t h, int32_t v) { (void)h; (void)v; }
