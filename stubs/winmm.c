/* Stand-in for Windows' winmm.dll (the sound device library, which can't be had here).
   It holds the one call the game makes, PlaySoundA: no sound is played; it reports the
   named file on standard error and returns 1 when that file is there, 0 when it is not. */
#include <stdio.h>

long long PlaySoundA(const char *name, int module, int flags)
{
    FILE *file = name ? fopen(name, "rb") : NULL;

    if (file == NULL) {
        fprintf(stderr, "PlaySound %s not found\n", name ? name : "");
        return 0;
    }
    fclose(file);
    fprintf(stderr, "PlaySound %s\n", name);
    return 1;
}
