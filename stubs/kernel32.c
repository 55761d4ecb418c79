/* Stand-in for kernel32's GetTickCount, for builds that are not on Windows: milliseconds from a
   monotonic clock, as the 32 bits of a DWORD ("As UInteger" in the program). */
#include <stdint.h>
#include <time.h>

uint32_t GetTickCount(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (uint32_t)((uint64_t)now.tv_sec * 1000 + now.tv_nsec / 1000000);
}
