/* Stand-in for the Windows sound library winmm.dll: it drives no sound device. Each call prints
   one line on standard error naming the file, and returns nonzero when the file could be opened. */
#include <stdio.h>

int PlaySoundA(const char *name, int module, int flags)
{
  FILE *f = name ? fopen(name, "rb") : NULL;

  fprintf(stderr, "PlaySoundA %s: %s\n", name ? name : "(none)", f ? "opened" : "cannot open");
  if (f)
    fclose(f);
  return f != NULL;
}
