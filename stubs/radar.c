/* Stand-in for the radar speed display that Mainform drives over a Bluetooth serial port.
 * It opens a pseudo-terminal, prints its path and answers each command from what it
 * receives and its own state. Its memory is a .GRS image, a 10-byte header and 5 bytes a
 * record, loaded from the file named on the command line (none: 10 zero bytes). Each
 * command carried out, and the new state, is written to stderr. */
#define _GNU_SOURCE
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

static int line;
static unsigned char *memory;
static long size = 10;
static char date[9], clock_time[6], lower[4] = "000", upper[4] = "200";
static char blink[3] = "00", direction[2] = "0", brightness[2] = "0";

static int next(void)
{
    unsigned char c;

    if (read(line, &c, 1) != 1)
        exit(0);
    return c;
}

static void get(char *text, int n)
{
    int i;

    for (i = 0; i < n; i++)
        text[i] = next();
    text[n] = 0;
}

static void answer(const char *format, ...)
{
    char text[64];
    va_list args;

    va_start(args, format);
    vsnprintf(text, sizeof text, format, args);
    va_end(args);
    write(line, text, strlen(text));
}

static void report(const char *command)
{
    fprintf(stderr, "%s: records=%ld date=%s time=%s lower=%s upper=%s blink=%s direction=%s brightness=%s\n",
            command, (size - 10) / 5, date, clock_time, lower, upper, blink, direction, brightness);
}

/* sX, then n digits: stores them and confirms "SX", the digits, CR LF, "OK", CR LF. */
static void set(const char *command, char *value, int n)
{
    get(value, n);
    answer("%c%c%s\r\nOK\r\n", command[0] - 32, command[1] - 32, value);
    report(command);
}

int main(int argc, char **argv)
{
    struct termios raw;
    time_t now = time(NULL);
    char digits[7];
    int confirm = 0, asked;

    memory = calloc(1, size);
    if (argc > 1) {
        FILE *file = fopen(argv[1], "rb");
        if (file == NULL) {
            perror(argv[1]);
            return 1;
        }
        fseek(file, 0, SEEK_END);
        size = ftell(file);
        rewind(file);
        memory = realloc(memory, size);
        size = fread(memory, 1, size, file);
        fclose(file);
    }
    strftime(date, sizeof date, "%d.%m.%y", localtime(&now));
    strftime(clock_time, sizeof clock_time, "%H:%M", localtime(&now));

    line = posix_openpt(O_RDWR | O_NOCTTY);
    if (line < 0 || grantpt(line) || unlockpt(line)) {
        perror("pseudo-terminal");
        return 1;
    }
    /* Held open, so the line stays up while the program opens and closes its port. */
    int port = open(ptsname(line), O_RDWR | O_NOCTTY);
    tcgetattr(port, &raw);
    cfmakeraw(&raw);
    tcsetattr(port, TCSANOW, &raw);
    printf("%s\n", ptsname(line));
    fflush(stdout);

    for (;;) {
        int c = next();
        asked = confirm;
        confirm = 0;
        if (c == 'n') {
            answer("READY\r\n");
            report("n");
        } else if (c == 'a') {
            answer("HEX%06lX\r\n", (size - 10) / 5);
            report("a");
        } else if (c == 21) {
            write(line, memory, size);
            report("download");
        } else if (c == 'l' && !asked) {
            answer("L?\r\n");
            confirm = 1;
            report("l");
        } else if (c == 'l') {
            size = 10;
            answer("OK\r\n");
            report("l l");
        } else if (c == 's') {
            c = next();
            if (c == 'd') {
                get(digits, 6);
                answer("SD%s\r\n", date);
                snprintf(date, sizeof date, "%.2s.%.2s.%.2s", digits, digits + 2, digits + 4);
                answer("%s\r\n", date);
                report("sd");
            } else if (c == 't') {
                get(digits, 4);
                answer("ST%s\r\n", clock_time);
                snprintf(clock_time, sizeof clock_time, "%.2s:%.2s", digits, digits + 2);
                answer("%s\r\n", clock_time);
                report("st");
            } else if (c == 'u') {
                set("su", lower, 3);
            } else if (c == 'o') {
                set("so", upper, 3);
            } else if (c == 'b') {
                set("sb", blink, 2);
            } else if (c == 'n') {
                set("sn", direction, 1);
            } else if (c == 'h') {
                set("sh", brightness, 1);
            }
        }
    }
}
