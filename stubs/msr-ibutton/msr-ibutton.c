/*
 * Stand-in for "NORVORA Serial MSR-iButton.exe", the serial reader program that VSPC and
 * VPload start when a reader port is set and that VSPC stops by process name. It is a native
 * program, so that the name is found under Mono, and it waits until it is killed.
 */
#include <unistd.h>

int main(void)
{
    for (;;)
        pause();
}
