/* Stand-in for Windows' MCI sound device (winmm.dll's mciSendStringA, as AudioPlayer.vb declares
 * it), built by build.sh as libwinmm.so. It plays nothing: it keeps the state of the one alias it
 * was opened with (its file, which must exist, mode, volume), answers "status <alias> mode" with
 * that mode, and writes each command it receives as one line to standard error. */
#define _GNU_SOURCE
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char alias[64], file[1024], mode[16] = "", volume[16] = "1000";

int mciSendStringA(const char *command, char *ret, int ret_len, int callback)
{
    char verb[16] = "", name[64] = "", rest[1024] = "";
    const char *words = command + strspn(command, " ");
    fprintf(stderr, "mci: %s\n", command);
    sscanf(words, "%15s", verb);
    words += strcspn(words, " ");
    words += strspn(words, " ");
    if (strcasecmp(verb, "open") == 0) {
        const char *found = strcasestr(command, " alias ");
        int quoted = *words == '"';
        char *c;
        FILE *f;
        if (!found) return 263;   /* MCIERR_INVALID_DEVICE_NAME */
        words += quoted;
        snprintf(file, sizeof file, "%.*s", (int)strcspn(words, quoted ? "\"" : " "), words);
        for (c = file; *c; c++)
            if (*c == '\\') *c = '/';
        if (!(f = fopen(file, "rb"))) return 275;   /* MCIERR_FILE_NOT_FOUND */
        fclose(f);
        sscanf(found + 7, "%63s", alias);
        strcpy(mode, "stopped");
        return 0;
    }
    sscanf(words, "%63s %1023[^\n]", name, rest);
    if (!*mode || strcasecmp(name, alias) != 0) return 263;
    if (strcasecmp(verb, "close") == 0) *mode = 0;
    else if (strcasecmp(verb, "play") == 0 || strcasecmp(verb, "resume") == 0) strcpy(mode, "playing");
    else if (strcasecmp(verb, "pause") == 0) strcpy(mode, "paused");
    else if (strcasecmp(verb, "stop") == 0) strcpy(mode, "stopped");
    else if (strcasecmp(verb, "setaudio") == 0) sscanf(rest, "volume to %15s", volume);
    else if (strcasecmp(verb, "status") == 0 && strcasecmp(rest, "mode") == 0) {
        if (ret && ret_len > 0) snprintf(ret, ret_len, "%s", mode);
    } else return 274;            /* MCIERR_UNSUPPORTED_FUNCTION */
    return 0;
}
