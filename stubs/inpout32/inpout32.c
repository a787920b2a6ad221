/*
 * Stand-in for the inpout32 I/O-port driver (Inp32/Out32), built as libinpout32.so so that
 * Mono finds it for "inpout32.dll". The 64 KiB port space is a file shared by every process
 * that maps it: INPOUT32_PORTS names it (default "inpout32.ports" in the current folder), so
 * another process can set a sensor bit or read back what was written. Each Out32 is reported
 * as a line "Out32 PORT VALUE" (hex) to the file INPOUT32_LOG names, or to stderr, so that a
 * pulse which ends at 0 is still visible.
 */
#include <fcntl.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <sys/mman.h>
#include <unistd.h>

#define PORT_SPACE 65536

static unsigned char *ports;
static FILE *report;
static pthread_once_t attached = PTHREAD_ONCE_INIT;

static void attach(void)
{
    const char *name = getenv("INPOUT32_PORTS");
    const char *log = getenv("INPOUT32_LOG");
    int fd = open(name ? name : "inpout32.ports", O_RDWR | O_CREAT, 0666);

    if (fd >= 0 && ftruncate(fd, PORT_SPACE) == 0)
        ports = mmap(NULL, PORT_SPACE, PROT_READ | PROT_WRITE, MAP_SHARED, fd, 0);
    if (fd >= 0)
        close(fd);
    if (ports == NULL || ports == MAP_FAILED)
        ports = calloc(PORT_SPACE, 1);
    report = log ? fopen(log, "a") : NULL;
    if (report == NULL)
        report = stderr;
    setvbuf(report, NULL, _IOLBF, 0);
}

int Inp32(int port)
{
    pthread_once(&attached, attach);
    return ports[port & 0xFFFF];
}

void Out32(int port, int value)
{
    pthread_once(&attached, attach);
    ports[port & 0xFFFF] = (unsigned char)value;
    fprintf(report, "Out32 %04X %02X\n", port & 0xFFFF, value & 0xFF);
}
