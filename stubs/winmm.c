/*
 * Stand-in for the Windows DLL winmm.dll, which Mono cannot load on Linux.
 * It exports only timeGetTime, which Sokutei (BigNumber.Jobs.vb) calls through
 * its Declare to time each job: milliseconds from a monotonic clock, as a
 * 32-bit value like the Windows function (the Declare's "As Integer").
 * The build compiles it to libwinmm.so beside BigNumbers.exe.
 */
#include <stdint.h>
#include <time.h>

uint32_t timeGetTime(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}
