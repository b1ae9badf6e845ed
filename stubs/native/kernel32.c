/* Stand-in for Windows' kernel32.dll: GlobalMemoryStatus, from the machine's own memory figures
   (/proc/meminfo, and sysinfo for the swap). The structure is MEMORY_INFO's: two 32-bit fields,
   then six 64-bit sizes in bytes. */
#include <stdint.h>
#include <stdio.h>
#include <sys/sysinfo.h>

typedef struct {
    uint32_t dwLength, dwMemoryLoad;
    uint64_t dwTotalPhys, dwAvailPhys, dwTotalPageFile, dwAvailPageFile, dwTotalVirtual, dwAvailVirtual;
} MEMORY_INFO;

void GlobalMemoryStatus(MEMORY_INFO *info)
{
    struct sysinfo si;
    unsigned long long kb;
    char line[256];
    FILE *meminfo = fopen("/proc/meminfo", "r");
    if (sysinfo(&si) != 0) return;
    info->dwLength = sizeof(MEMORY_INFO);
    info->dwTotalPhys = (uint64_t)si.totalram * si.mem_unit;
    info->dwAvailPhys = (uint64_t)si.freeram * si.mem_unit;
    while (meminfo && fgets(line, sizeof line, meminfo)) {
        if (sscanf(line, "MemTotal: %llu kB", &kb) == 1) info->dwTotalPhys = kb * 1024;
        if (sscanf(line, "MemAvailable: %llu kB", &kb) == 1) info->dwAvailPhys = kb * 1024;
    }
    if (meminfo) fclose(meminfo);
    info->dwTotalPageFile = (uint64_t)si.totalswap * si.mem_unit;
    info->dwAvailPageFile = (uint64_t)si.freeswap * si.mem_unit;
    info->dwTotalVirtual = info->dwTotalPhys + info->dwTotalPageFile;
    info->dwAvailVirtual = info->dwAvailPhys + info->dwAvailPageFile;
    info->dwMemoryLoad = info->dwTotalPhys ? (uint32_t)(100 - info->dwAvailPhys * 100 / info->dwTotalPhys) : 0;
}
