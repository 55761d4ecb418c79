/* Stand-in for kernel32's GetTickCount, for builds that are not on Windows: milliseconds from a
   monotonic clock, as 64 bits, because the program declares it "As Long". */
#include <stdint.h>
#include <time.h>

int64_t GetTickCount(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (int64_t)now.tv_sec * 1000 + now.tv_nsec / 1000000;
}
