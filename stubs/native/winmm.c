/* Stand-in for the Windows winmm.dll function timeGetTime: milliseconds from a monotonic clock,
   returned as the 64-bit Long that PacerFunctions.vb's Declare reads. */
#include <time.h>

long long timeGetTime(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (long long)t.tv_sec * 1000 + t.tv_nsec / 1000000;
}
