/* Stand-in for mscms.dll: GetColorDirectoryA (ICC.vb iccGetColorDirectory, frmOptions), answering the
   system's ICC profile folder where the machine has one, and failing (0) as the real call does otherwise.
   Built as libmscms.so beside RalroMex.exe. */
#include <string.h>
#include <sys/stat.h>

int GetColorDirectoryA(const char *machine, char *buffer, unsigned int *size)
{
    static const char dir[] = "/usr/share/color/icc";
    struct stat st;
    if (!size || stat(dir, &st) != 0 || !S_ISDIR(st.st_mode)) return 0;
    if (!buffer || *size < sizeof dir) { *size = sizeof dir; return 0; }
    memcpy(buffer, dir, sizeof dir);
    *size = sizeof dir;
    return 1;
}
