/* Stand-in for Windows' shell32.dll: SHChangeNotify. There is no Windows shell here to refresh its
   file associations, so the notification is told on standard error. */
#include <stdio.h>

void SHChangeNotify(int eventId, int flags, long item1, long item2)
{
    fprintf(stderr, "SHChangeNotify: event 0x%x, flags 0x%x\n", (unsigned)eventId, (unsigned)flags);
    fflush(stderr);
}
