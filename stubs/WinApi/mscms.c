/* Stand-in for mscms.dll: GetColorDirectoryA (ICC.vb iccGetColorDirectory, frmOptions), answering the
   system's ICC profile folder. Built as libmscms.so beside RalroMex.exe. */
#include <string.h>

int GetColorDirectoryA(const char *machine, char *buffer, unsigned int *size)
{
    static const char dir[] = "/usr/share/color/icc";
    if (!size) return 0;
    if (!buffer || *size < sizeof dir) { *size = sizeof dir; return 0; }
    memcpy(buffer, dir, sizeof dir);
    *size = sizeof dir;
    return 1;
}
