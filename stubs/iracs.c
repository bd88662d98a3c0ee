/* Stand-in for IRACS.dll, the library of the IRACS device, which can't be had here: there is no
   car, camera, sound or ball. It keeps the control status, takes what the camera sees from the
   environment (IRACS_CAR, IRACS_BALL), writes each command it takes to standard error and runs
   programs with the shell. Its licence check refuses every key. Returns 0 when done, -1 when not. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static short status;

static short flags(int set, int clear)
{
    status = (status | set) & ~clear;
    return 0;
}

short InitIRACS(int licenseKey, int hWnd)
{
    return -1;
}

/* CONTROL_STATUS_ bits that CAR_DRIVE_STOP (0) to CAR_TURBO_OFF (7) set and clear */
short ControlCar(short command)
{
    static const int set[] = {0, 0x2, 0x4, 0, 0x8, 0x10, 0x20, 0};
    static const int clear[] = {0x6, 0x4, 0x2, 0x18, 0x10, 0x8, 0, 0x20};
    return command < 0 || command > 7 ? -1 : flags(set[command], clear[command]);
}

/* SDK_ and IRACS_AUTO_START set CONTROL_STATUS_AUTO, their _STOP clear it */
short ControlIRACS(short command)
{
    if (command == 1 || command == 11) return flags(0x40, 0);
    if (command == 0 || command == 10) return flags(0, 0x40);
    return -1;
}

short GetControlStatus(short *s)
{
    *s = status;
    return 0;
}

static short see(const char *name, short *a, short *b, short *c, short *d)
{
    const char *seen = getenv(name);
    *a = *b = *c = *d = 0;
    if (seen) sscanf(seen, "%hd,%hd,%hd,%hd", a, b, c, d);
    return 0;
}

short GetCarPosition(short *x, short *y, short *loop, short *angle)
{
    return see("IRACS_CAR", x, y, loop, angle);
}

short GetBallPosition(short *left, short *top, short *right, short *bottom)
{
    return see("IRACS_BALL", left, top, right, bottom);
}

static short took(const char *call, int known, int a, int b)
{
    if (!known) return -1;
    fprintf(stderr, "IRACS %s %d %d\n", call, a, b);
    return 0;
}

short SetChaisePosition(short x, short y)
{
    return took("SetChaisePosition", 1, x, y);
}

short ControlSound(short command, short sound_no)
{
    return took("ControlSound", command >= 0 && command <= 3, command, sound_no);
}

short SetBallAction(short command, short distance)
{
    return took("SetBallAction", command >= 0 && command <= 3, command, distance);
}

short ExecProgram(const char *program, short wait_done)
{
    char *line = malloc(strlen(program) + 8);
    int r;
    sprintf(line, wait_done ? "%s" : "(%s\n) &", program);
    r = system(line);
    free(line);
    return r == -1 ? -1 : !wait_done ? 0 : WIFEXITED(r) ? WEXITSTATUS(r) : -1;
}
