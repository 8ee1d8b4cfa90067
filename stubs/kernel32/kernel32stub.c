/* Stand-in for the kernel32 calls that 015's modOthers makes under Mono (loaded through the dllmap in
   vmsDataViewerPanel.dll.config): OpenProcess gives the process id back as its handle,
   WaitForSingleObject waits until that process has ended (or the time, in ms, has passed),
   CloseHandle does nothing, Sleep pauses for the given ms. */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

static int running(int pid)
{
    char path[64], line[512];
    int alive = 0;
    FILE *f;
    snprintf(path, sizeof path, "/proc/%d/stat", pid);
    f = fopen(path, "r");
    if (!f) return 0;
    if (fgets(line, sizeof line, f)) {
        char *p = strrchr(line, ')');
        alive = p && p[1] && p[2] != 'Z';
    }
    fclose(f);
    return alive;
}

int OpenProcess(int access, int inherit, int pid) { return pid; }

int WaitForSingleObject(int handle, int ms)
{
    long waited = 0;
    while (running(handle)) {
        if (ms >= 0 && waited >= ms) return 0x102; /* WAIT_TIMEOUT */
        usleep(10000);
        waited += 10;
    }
    return 0;
}

int CloseHandle(int handle) { return 1; }

void Sleep(int ms) { usleep((useconds_t)ms * 1000); }
