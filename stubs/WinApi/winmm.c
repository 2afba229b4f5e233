/* Stand-in for winmm.dll: PlaySound of a .wav file (DP.vb SoundClass), played by ALSA's aplay.
   Built as libwinmm.so beside RalroMex.exe. */
#include <sys/wait.h>
#include <unistd.h>

#define SND_ASYNC 0x1
#define SND_FILENAME 0x20000

int PlaySound(const char *name, int hmod, int flags)
{
    if (!(flags & SND_FILENAME) || !name || access(name, R_OK) != 0) return 0;
    pid_t pid = fork();
    if (pid == 0)
    {
        if (!(flags & SND_ASYNC) || fork() == 0) execlp("aplay", "aplay", "-q", name, (char *)NULL);
        _exit(flags & SND_ASYNC ? 0 : 127);
    }
    int status = 0;
    if (pid < 0 || waitpid(pid, &status, 0) < 0) return 0;
    return WIFEXITED(status) && WEXITSTATUS(status) == 0;
}
