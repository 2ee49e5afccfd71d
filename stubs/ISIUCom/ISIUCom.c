/* Stand-in for the tester's native USB driver DLL ISIUCom (loaded by Mono as libISIUCom.so): there is no
   device, so every open gives the invalid handle, every query and transfer fails, and every setting is
   ignored. The program then takes its own hardware-absent path. */
#include <stdint.h>

#define INVALID_HANDLE 0xFFFFFFFFu

uint32_t OpenUSBHandle(const char *name) { (void)name; return INVALID_HANDLE; }
void CloseUSBHandle(uint32_t h) { (void)h; }
uint32_t GetPtr(uint32_t h) { (void)h; return INVALID_HANDLE; }
int32_t GetDevDescr(uint32_t h, uint32_t *vendor, uint32_t *product) { (void)h; *vendor = 0; *product = 0; return 0; }
int64_t GetPipeInfo(uint32_t h) { (void)h; return 0; }
int32_t SingleWrite(uint32_t h, int16_t addr, int16_t data) { (void)h; (void)addr; (void)data; return 0; }
int32_t SingleRead(uint32_t h, int16_t addr, int16_t *data) { (void)h; (void)addr; *data = 0; return 0; }
int32_t BurstFifoRead(uint32_t h, int16_t addr, uint32_t *len, void *p) { (void)h; (void)addr; (void)p; *len = 0; return 0; }
int32_t BurstFifoReadSpecial(uint32_t h, int16_t addr, uint32_t *len, void *p) { (void)h; (void)addr; (void)p; *len = 0; return 0; }
int32_t BurstFifoWrite(uint32_t h, int16_t addr, uint32_t *len, void *p) { (void)h; (void)addr; (void)p; *len = 0; return 0; }
void SetSlowIO(uint32_t h, int32_t v) { (void)h; (void)v; }
int32_t GetQST2USB(uint32_t h) { (void)h; return 0; }
void SetQST2USB(uint32_t h, int32_t v) { (void)h; (void)v; }
int32_t GetResetCS(uint32_t h) { (void)h; return 0; }
void SetResetCS(uint32_t h, int32_t v) { (void)h; (void)v; }
uint16_t GetUSBRegDirect(uint32_t h) { (void)h; return 0; }
void SetUSBRegDirect(uint32_t h, uint16_t v) { (void)h; (void)v; }
void SetA3Instr(uint32_t h, int32_t v) { (void)h; (void)v; }
