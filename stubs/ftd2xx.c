/*
 * Stand-in for the FTDI D2XX driver (FTD2XX.DLL) and the FT232R USB interface boards it reaches.
 * Built as a shared library named FTD2XX.DLL beside the exe. It has only the functions that
 * stubs/D2XX_Unit_NET.vb declares, with the argument types of those declarations.
 *
 * Boards: the file named by FTD2XX_BOARDS, one serial number per line, read again at every
 * listing or open; no variable or no file means no boards. Every board's description is
 * "FT232R USB UART". Each FT_Write appends one line to the file named by FTD2XX_LOG (standard
 * error when unset): the board's serial number, then the bytes as two-digit hex.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define DESCRIPTION "FT232R USB UART"
#define MAX_BOARDS 32
#define SERIAL_LEN 16
#define LIST_NUMBER_ONLY 0x80000000u
#define LIST_BY_INDEX 0x40000000u
#define OPEN_BY_SERIAL_NUMBER 1u
#define OPEN_BY_DESCRIPTION 2u
#define FAIL_INVALID_HANDLE 1
#define FAIL_DEVICE_NOT_FOUND 2
#define FAIL_INVALID_PARAMETER 6

static char open_serial[MAX_BOARDS + 1][SERIAL_LEN + 1]; /* by handle; "" is closed */

static int read_boards(char boards[MAX_BOARDS][SERIAL_LEN + 1])
{
    const char *path = getenv("FTD2XX_BOARDS");
    char line[256];
    int n = 0;
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f)
        return 0;
    while (n < MAX_BOARDS && fgets(line, sizeof line, f)) {
        line[strcspn(line, " \t\r\n")] = '\0';
        if (line[0]) {
            strncpy(boards[n], line, SERIAL_LEN);
            boards[n][SERIAL_LEN] = '\0';
            n++;
        }
    }
    fclose(f);
    return n;
}

static const char *serial_of(int handle)
{
    if (handle < 1 || handle > MAX_BOARDS || !open_serial[handle][0])
        return NULL;
    return open_serial[handle];
}

int FT_ListDevices(void *arg1, char *arg2, unsigned int flags)
{
    char boards[MAX_BOARDS][SERIAL_LEN + 1];
    int n = read_boards(boards);
    int index = (int)(intptr_t)arg1;
    if (flags & LIST_NUMBER_ONLY) {
        *(int *)arg1 = n;
        return 0;
    }
    if (!(flags & LIST_BY_INDEX) || index < 0 || index >= n)
        return FAIL_DEVICE_NOT_FOUND;
    strcpy(arg2, (flags & OPEN_BY_DESCRIPTION) ? DESCRIPTION : boards[index]);
    return 0;
}

int FT_OpenEx(char *arg1, int flags, int *handle)
{
    char boards[MAX_BOARDS][SERIAL_LEN + 1];
    int n = read_boards(boards), i, h;
    for (i = 0; i < n; i++) {
        if ((flags == OPEN_BY_SERIAL_NUMBER && strcmp(arg1, boards[i]) == 0) ||
            (flags == OPEN_BY_DESCRIPTION && strcmp(arg1, DESCRIPTION) == 0))
            break;
    }
    if (i == n)
        return FAIL_DEVICE_NOT_FOUND;
    for (h = 1; h <= MAX_BOARDS && open_serial[h][0]; h++)
        ;
    if (h > MAX_BOARDS)
        return FAIL_DEVICE_NOT_FOUND;
    strcpy(open_serial[h], boards[i]);
    *handle = h;
    return 0;
}

int FT_Close(int handle)
{
    if (!serial_of(handle))
        return FAIL_INVALID_HANDLE;
    open_serial[handle][0] = '\0';
    return 0;
}

int FT_GetStatus(int handle, int *rx, int *tx, int *event)
{
    if (!serial_of(handle))
        return FAIL_INVALID_HANDLE;
    *rx = 0;
    *tx = 0;
    *event = 0;
    return 0;
}

static int check(int handle)
{
    return serial_of(handle) ? 0 : FAIL_INVALID_HANDLE;
}

int FT_Purge(int handle, int mask) { (void)mask; return check(handle); }
int FT_SetTimeouts(int handle, int rd, int wr) { (void)rd; (void)wr; return check(handle); }
int FT_SetLatencyTimer(int handle, unsigned char timer) { (void)timer; return check(handle); }
int FT_SetBitMode(int handle, unsigned char mask, unsigned char mode) { (void)mask; (void)mode; return check(handle); }
int FT_SetBaudRate(int handle, int baud) { (void)baud; return check(handle); }

int FT_Write(int handle, const unsigned char *buffer, int count, int *written)
{
    const char *serial = serial_of(handle);
    const char *path = getenv("FTD2XX_LOG");
    FILE *log;
    int i;
    if (!serial)
        return FAIL_INVALID_HANDLE;
    if (count < 0)
        return FAIL_INVALID_PARAMETER;
    log = path ? fopen(path, "a") : stderr;
    if (!log)
        return FAIL_INVALID_PARAMETER;
    fputs(serial, log);
    for (i = 0; i < count; i++)
        fprintf(log, " %02X", buffer[i]);
    fputc('\n', log);
    if (log == stderr)
        fflush(log);
    else
        fclose(log);
    *written = count;
    return 0;
}
