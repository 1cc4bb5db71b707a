/*
 * Stand-in for the caller-ID modem, which this machine lacks: not the real device, only what
 * GaltaRen needs to talk to one.
 *
 * It makes a pseudo-terminal and links it under a port name in the current folder (the path
 * Mono's SerialPort opens), answers the probe byte 20 with 20 plus its number of lines, prints
 * in decimal each other byte the computer sends, one a line, and sends to the computer each line
 * of decimal byte values given on its standard input ("103 0 9 1 2 150").
 *
 * Usage: modem [PORT [LINES]]   (defaults: com1, 1 line)
 * Build: gcc -o modem modem.c
 */
#define _GNU_SOURCE
#include <fcntl.h>
#include <poll.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

static const char *port = "com1";

static void stop(int sig)
{
    (void)sig;
    unlink(port);
    _exit(0);
}

/* Sends the decimal byte values of one line to the computer. */
static void send_line(int master, char *line)
{
    char *end;
    for (;;) {
        long value = strtol(line, &end, 10);
        if (end == line)
            break;
        unsigned char b = (unsigned char)value;
        if (write(master, &b, 1) != 1)
            perror("modem: write");
        line = end;
    }
}

int main(int argc, char **argv)
{
    int lines = 1;
    if (argc > 1)
        port = argv[1];
    if (argc > 2)
        lines = atoi(argv[2]);

    int master = posix_openpt(O_RDWR | O_NOCTTY);
    if (master < 0 || grantpt(master) < 0 || unlockpt(master) < 0) {
        perror("modem: pseudo-terminal");
        return 1;
    }
    /* Kept open so the master side stays usable while the computer has the port closed. */
    int slave = open(ptsname(master), O_RDWR | O_NOCTTY);
    struct termios raw;
    tcgetattr(slave, &raw);
    cfmakeraw(&raw);
    tcsetattr(slave, TCSANOW, &raw);

    unlink(port);
    if (symlink(ptsname(master), port) < 0) {
        perror("modem: symlink");
        return 1;
    }
    signal(SIGINT, stop);
    signal(SIGTERM, stop);
    signal(SIGHUP, stop);
    fprintf(stderr, "modem: %s -> %s, %d line(s)\n", port, ptsname(master), lines);

    char input[4096];
    size_t used = 0;
    struct pollfd fds[2] = { { master, POLLIN, 0 }, { 0, POLLIN, 0 } };
    for (;;) {
        if (poll(fds, 2, -1) < 0)
            continue;
        if (fds[0].revents & POLLIN) {
            unsigned char buf[256];
            ssize_t n = read(master, buf, sizeof buf);
            for (ssize_t i = 0; i < n; i++) {
                if (buf[i] == 20) {
                    unsigned char answer = (unsigned char)(20 + lines);
                    if (write(master, &answer, 1) != 1)
                        perror("modem: write");
                } else {
                    printf("%d\n", buf[i]);
                }
            }
            fflush(stdout);
        }
        if (fds[1].revents & (POLLIN | POLLHUP)) {
            ssize_t n = read(0, input + used, sizeof input - 1 - used);
            if (n <= 0) {
                fds[1].fd = -1; /* no more input: go on answering the computer */
                continue;
            }
            used += n;
            input[used] = 0;
            char *newline;
            while ((newline = strchr(input, '\n')) != NULL) {
                *newline = 0;
                send_line(master, input);
                used -= newline + 1 - input;
                memmove(input, newline + 1, used + 1);
            }
        }
    }
}
