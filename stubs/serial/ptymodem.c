/*
 * Stand-in for a serial port's modem lines, loaded with LD_PRELOAD. A pseudo-terminal has no
 * modem lines, so its TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC fail and Mono's SerialPort.Open fails
 * with them. Where the real ioctl fails so, the lines are kept here for each descriptor, and
 * each RTS change is reported as a line "PORT RTS on|off" to the file PTYMODEM_LOG names, or to
 * stderr. PORT is the name in the current folder that links to the terminal (such as COM102).
 */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

#define MAX_FD 1024

static int lines[MAX_FD];

static void port_name(int fd, char *name, size_t size)
{
    char link[64], target[PATH_MAX], linked[PATH_MAX];
    DIR *dir = opendir(".");
    struct dirent *entry;
    ssize_t n;

    snprintf(link, sizeof link, "/proc/self/fd/%d", fd);
    n = readlink(link, target, sizeof target - 1);
    target[n < 0 ? 0 : n] = 0;
    snprintf(name, size, "%s", target);
    while (dir && (entry = readdir(dir)) != NULL)
        if (realpath(entry->d_name, linked) && strcmp(linked, target) == 0)
            snprintf(name, size, "%s", entry->d_name);
    if (dir)
        closedir(dir);
}

static void set_lines(int fd, int value)
{
    const char *log = getenv("PTYMODEM_LOG");
    char name[PATH_MAX];
    FILE *report;

    if ((lines[fd] ^ value) & TIOCM_RTS) {
        port_name(fd, name, sizeof name);
        report = log ? fopen(log, "a") : stderr;
        fprintf(report ? report : stderr, "%s RTS %s\n", name, value & TIOCM_RTS ? "on" : "off");
        if (report && report != stderr)
            fclose(report);
    }
    lines[fd] = value;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (real_ioctl == NULL)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == 0 || (errno != ENOTTY && errno != EINVAL) || fd < 0 || fd >= MAX_FD)
        return result;

    switch (request) {
    case TIOCMGET:
        *(int *)arg = lines[fd];
        return 0;
    case TIOCMSET:
        set_lines(fd, *(int *)arg);
        return 0;
    case TIOCMBIS:
        set_lines(fd, lines[fd] | *(int *)arg);
        return 0;
    case TIOCMBIC:
        set_lines(fd, lines[fd] & ~*(int *)arg);
        return 0;
    }
    return result;
}
