/*
 * Silent stand-in for winmm.dll, the Windows multimedia library, which cannot be had here.
 * Mono loads it for "winmm.dll" as libwinmm.so from LD_LIBRARY_PATH. It answers the MCI string
 * commands that Sound.vb sends (open "file" alias A, setaudio A volume to N, play A [repeat],
 * stop A, close A) as a device would, and plays nothing.
 */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MAX_ALIASES 512

static char aliases[MAX_ALIASES][128];

static int find_alias(const char *name)
{
    for (int i = 0; i < MAX_ALIASES; i++)
        if (aliases[i][0] && strcmp(aliases[i], name) == 0) return i;
    return -1;
}

int mciSendStringA(const char *command, char *answer, unsigned int answer_length, void *callback)
{
    char verb[32] = "", name[128] = "", path[1024] = "";
    (void)callback;
    if (answer && answer_length > 0) answer[0] = '\0';
    if (sscanf(command, "%31s", verb) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcasecmp(verb, "open") == 0) {
        const char *alias = strstr(command, " alias ");
        if (sscanf(command, "open \"%1023[^\"]\"", path) != 1 || !alias || sscanf(alias, " alias %127s", name) != 1)
            return MCIERR_UNRECOGNIZED_COMMAND;
        for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
        if (access(path, R_OK) != 0) return MCIERR_FILE_NOT_FOUND;
        if (find_alias(name) >= 0) return 0;
        for (int i = 0; i < MAX_ALIASES; i++)
            if (!aliases[i][0]) { strcpy(aliases[i], name); return 0; }
        return MCIERR_INVALID_DEVICE_NAME;
    }
    if (sscanf(command, "%*s %127s", name) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    int slot = find_alias(name);
    if (slot < 0) return MCIERR_INVALID_DEVICE_NAME;
    if (strcasecmp(verb, "close") == 0) aliases[slot][0] = '\0';
    else if (strcasecmp(verb, "play") && strcasecmp(verb, "stop") && strcasecmp(verb, "setaudio"))
        return MCIERR_UNRECOGNIZED_COMMAND;
    return 0;
}
