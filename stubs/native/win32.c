/*
 * Stand-in for the Windows calls the programs declare (user32, winmm, shell32), which this
 * machine lacks. The build names it libuser32.dll.so, libwinmm.dll.so and libshell32.dll.so,
 * where Mono looks for those DLLs: beside the program, or on LD_LIBRARY_PATH.
 *  - AnimateWindow, DestroyIcon: nothing to do; the windows show and close through the
 *    programs' own Show and Close.
 *  - mciSendString: answers as an MCI device would for the commands the programs send (open,
 *    play [from], stop, close, setaudio, status position), timing the play; no sound is made.
 *  - ShellExecute: opens a file with the desktop's default program (xdg-open) when there is one.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_UNRECOGNIZED_COMMAND 261

int AnimateWindow(void *hwnd, int time, int flags) { return 1; }
int DestroyIcon(void *icon) { return 1; }

static struct { char alias[64]; int playing; long from; long long started; } device;

static long long now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (long long)t.tv_sec * 1000 + t.tv_nsec / 1000000;
}

/* A Windows path as the programs build it, with backslashes, as a path here. */
static void unix_path(const char *from, char *to, size_t size)
{
    size_t i;
    for (i = 0; from[i] && i + 1 < size; i++) to[i] = from[i] == '\\' ? '/' : from[i];
    to[i] = 0;
}

int mciSendString(const char *command, char *buffer, int size, void *callback)
{
    char verb[32] = "", file[1024] = "", path[1024], alias[64] = "";
    long from = 0;
    if (sscanf(command, "%31s", verb) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcmp(verb, "open") == 0) {
        if (sscanf(command, "open \"%1023[^\"]\" alias %63s", file, alias) != 2) return MCIERR_UNRECOGNIZED_COMMAND;
        unix_path(file, path, sizeof path);
        if (access(path, R_OK) != 0) return MCIERR_FILE_NOT_FOUND;
        strcpy(device.alias, alias);
        device.playing = 0;
        device.from = 0;
        return 0;
    }
    if (sscanf(command, "%*s %63s", alias) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if (device.alias[0] == 0 || strcmp(alias, device.alias) != 0) return MCIERR_INVALID_DEVICE_NAME;
    if (strcmp(verb, "close") == 0) { device.alias[0] = 0; return 0; }
    if (strcmp(verb, "stop") == 0) { device.playing = 0; return 0; }
    if (strcmp(verb, "setaudio") == 0) return 0;
    if (strcmp(verb, "play") == 0) {
        sscanf(command, "play %*s from %ld", &from);
        device.playing = 1;
        device.from = from;
        device.started = now_ms();
        return 0;
    }
    if (strcmp(verb, "status") == 0 && strstr(command, " position")) {
        long position = device.from + (device.playing ? (long)(now_ms() - device.started) : 0);
        if (buffer && size > 0) snprintf(buffer, size, "%ld", position);
        return 0;
    }
    return MCIERR_UNRECOGNIZED_COMMAND;
}

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters, const char *directory, int show)
{
    char unquoted[1024], path[1024];
    size_t length;
    if (!file) return 2;
    snprintf(unquoted, sizeof unquoted, "%s", file[0] == '"' ? file + 1 : file);
    length = strlen(unquoted);
    if (length && unquoted[length - 1] == '"') unquoted[length - 1] = 0;
    unix_path(unquoted, path, sizeof path);
    if (access(path, F_OK) != 0) return 2;                  /* ERROR_FILE_NOT_FOUND */
    if (system("command -v xdg-open >/dev/null 2>&1") != 0) return 31; /* SE_ERR_NOASSOC */
    if (fork() == 0) {
        execlp("xdg-open", "xdg-open", path, (char *)NULL);
        _exit(127);
    }
    return 42;
}
