/*
 * Stand-in for the dongle driver SlSD_DE_Talrelia, which UpdateRockeyDll in
 * Frmc/src/UpdateRockey.vb declares. It is not the real driver: it holds
 * no dongle and always answers that none is present, so the licence check
 * stays in force. Build: gcc -shared -fPIC -o libSlSD_DE_Talrelia.so SlSD_DE_Talrelia.c
 */
#include <stdlib.h>

#define NO_RUCKEY (-2) /* UpdateRockeyDll.NO_RUCKEY: no dongle found */

int O(void) { return NO_RUCKEY; }
int U(void) { return NO_RUCKEY; }
int G(void) { return NO_RUCKEY; }
int WriteCount(int count) { (void)count; return NO_RUCKEY; }

/* Declared As Boolean: a 4-byte BOOL, false. */
int HaveNetRockey(void) { return 0; }

int WDE(int i1, int i2, int i3, int i4, int i5, int i6, int i7, int i8)
{
    (void)i1; (void)i2; (void)i3; (void)i4; (void)i5; (void)i6; (void)i7; (void)i8;
    return NO_RUCKEY;
}

/* Declared As String: Mono frees the returned string, so it comes from malloc. */
char *RDE(void)
{
    char *empty = malloc(1);
    if (empty != NULL)
        empty[0] = '\0';
    return empty;
}
