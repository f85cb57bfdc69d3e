/* Stand-in for the unit's programs that QuickStart starts and looks for by name
   (PortablePCApp.exe, DXNDashboard.exe, Flashinator.exe): it is built under each
   name, says which program it stands for, runs for a few seconds and ends. */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    const char *slash = strrchr(argv[0], '/');
    const char *name = slash ? slash + 1 : argv[0];
    printf("stand-in for %s: running\n", name);
    fflush(stdout);
    sleep(4);
    printf("stand-in for %s: ended\n", name);
    return 0;
}
