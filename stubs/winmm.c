/*
 * Stand-in for the Windows DLL winmm.dll, which Mono cannot load on Linux.
 * It exports only timeGetTime, which Sokutei (BigNumber.10.vb) calls through
 * its Declare to time each job: milliseconds from a monotonic clock, returned
 * as a 64-bit value to match the Declare's "As Long".
 * The build compiles it to libwinmm.so beside BigNumbers.exe.
 */
#include <stdint.h>
#include <time.h>

int64_t timeGetTime(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}
