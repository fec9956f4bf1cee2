/*
 * Stand-in for the Windows kernel32 Sleep call: Sleep(milliseconds).
 * Build: gcc -shared -fPIC -o libkernel32.so kernel32.c
 */
#include <stdint.h>
#include <time.h>
#include <errno.h>

void Sleep(int32_t dwMilliseconds)
{
    struct timespec ts;
    if (dwMilliseconds <= 0) return;
    ts.tv_sec = (time_t)(dwMilliseconds / 1000);
    ts.tv_nsec = (long)(dwMilliseconds % 1000) * 1000000L;
    while (nanosleep(&ts, &ts) == -1 && errno == EINTR)
        ;
}
