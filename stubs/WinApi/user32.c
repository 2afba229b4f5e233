/* Stand-in for user32.dll: SystemParametersInfoA for the wallpaper (winCode.vb SetWallpaper), handed to the
   desktop through gsettings where it is there, and FindWindowA, which PS.vb asks for a Photoshop window:
   there is none here. Built as libuser32.so beside RalroMex.exe. */
#include <stdio.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

#define SPI_SETDESKWALLPAPER 20

/* Runs argv detached from this process; it is not waited for. */
static void run_detached(char *const argv[])
{
    pid_t pid = fork();
    if (pid == 0)
    {
        if (fork() == 0) { execvp(argv[0], argv); _exit(127); }
        _exit(0);
    }
    if (pid > 0) waitpid(pid, NULL, 0);
}

int SystemParametersInfoA(int action, unsigned short param, char *value, int winIni)
{
    char uri[4200], *c;
    if (action != SPI_SETDESKWALLPAPER || !value || access(value, R_OK) != 0) return 0;
    snprintf(uri, sizeof uri, "file://%s", value);
    for (c = uri; *c; c++) if (*c == '\\') *c = '/';
    char *argv[] = { "gsettings", "set", "org.gnome.desktop.background", "picture-uri", uri, NULL };
    run_detached(argv);
    return 1;
}

int FindWindowA(const char *className, const char *windowName)
{
    return 0;
}
