/* Stand-in for the unit's programs that QuickStart starts and looks for by name
   (PortablePCApp.exe, DXNDashboard.exe, Flashinator.exe): it is built under each
   name, says which program it stands for, runs for a few seconds and ends. */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    const char *name = strrchr(argv[0], '/');
    printf("stand-in for %s: running\n", name ? name + 1 : argv[0]);
    fflush(stdout);
    sleep(4);
    printf("stand-in for %s: ended\n", name ? name + 1 : argv[0]);
    return 0;
}
