/* Stand-in for Windows Terminal Services (wtsapi32.dll, and kernel32.dll's
   WTSGetActiveConsoleSessionId) on machines that have none: the console session is
   the active virtual terminal, its user the one running the program, its domain this
   host, and a message sent to a session is written to standard output. */
#include <pwd.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

enum { WTSUserName = 5, WTSDomainName = 7 };

/* The number of the active console (tty1 gives 1); 0xFFFFFFFF when there is none, as on Windows. */
unsigned int WTSGetActiveConsoleSessionId(void)
{
    unsigned int id = 0xFFFFFFFF;
    FILE *f = fopen("/sys/class/tty/tty0/active", "r");
    if (f) {
        if (fscanf(f, "tty%u", &id) != 1) id = 0xFFFFFFFF;
        fclose(f);
    }
    return id;
}

int WTSQuerySessionInformation(void *server, unsigned int session, int infoClass,
                               char **buffer, unsigned int *bytesReturned)
{
    char name[256];
    struct passwd *pw;
    if (infoClass == WTSUserName) {
        if (!(pw = getpwuid(geteuid()))) return 0;
        snprintf(name, sizeof name, "%s", pw->pw_name);
    } else if (infoClass == WTSDomainName) {
        if (gethostname(name, sizeof name) != 0) return 0;
        name[sizeof name - 1] = 0;
    } else {
        return 0;
    }
    *buffer = strdup(name);
    *bytesReturned = strlen(name) + 1;
    return 1;
}

void WTSFreeMemory(void *memory)
{
    free(memory);
}

int WTSSendMessage(void *server, unsigned int session, const char *title, unsigned int titleLength,
                   const char *message, unsigned int messageLength, unsigned int style,
                   unsigned int timeout, unsigned int *response, int wait)
{
    printf("Session %u: %s\n%s\n", session, title, message);
    fflush(stdout);
    *response = 1; /* IDOK */
    return 1;
}
