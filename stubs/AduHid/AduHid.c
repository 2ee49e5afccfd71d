/* Stand-in for AduHid.DLL (the ADU USB relay/IO interface driver): no ADU device is attached.
   OpenAduDevice finds none (-1, INVALID_HANDLE_VALUE); reads and writes on it move no bytes and fail (0). */
typedef struct { short iVendorId; short iProductId; char sSerialNumber[7]; } ADU_DEVICE_ID;

int OpenAduDevice(int iTimeout) { return -1; }
int WriteAduDevice(int aduHandle, const char *lpBuffer, int lNumberOfBytesToWrite, int *lBytesWritten, int iTimeout)
{ if (lBytesWritten) *lBytesWritten = 0; return 0; }
int ReadAduDevice(int aduHandle, char *lpBuffer, int lNumberOfBytesToRead, int *lBytesRead, int iTimeout)
{ if (lBytesRead) *lBytesRead = 0; return 0; }
int CloseAduDevice(int aduHandle) { return 0; }
int ShowAduDeviceList(ADU_DEVICE_ID *pAduDeviceId, const char *sPrompt) { return 0; }
