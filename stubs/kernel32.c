/* Stand-in for the unit's kernel32 volume calls (CreateFileW, DeviceIoControl,
   CloseHandle): the unit's disk is a device and is not rebuilt here. Each call
   prints what it was asked on standard output and answers success.
   Mono passes a Declare Unicode string to this library as 8-bit characters. */
#include <stdio.h>

static void *volume = (void *)1;

void *CreateFileW(const char *name, unsigned access, unsigned share, void *security,
                  unsigned disposition, unsigned flags, void *template_file)
{
    printf("kernel32 stand-in: CreateFileW %s\n", name);
    fflush(stdout);
    return volume;
}

int DeviceIoControl(void *device, unsigned code, void *in, unsigned in_size,
                    void *out, unsigned out_size, unsigned *returned, void *overlapped)
{
    printf("kernel32 stand-in: DeviceIoControl 0x%08X\n", code);
    fflush(stdout);
    if (returned)
        *returned = 0;
    return 1;
}

int CloseHandle(void *handle)
{
    printf("kernel32 stand-in: CloseHandle\n");
    fflush(stdout);
    return 1;
}
