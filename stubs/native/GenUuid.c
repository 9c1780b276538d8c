/* Stand-in for the device's GenUuid.dll: the device identity is this machine's /etc/machine-id,
   returned as UTF-16 strings that the library owns. */
#include <ctype.h>
#include <stdio.h>
#include <string.h>

static unsigned short uuid[64];
static unsigned short serial[12];

static int read_id(char *id, int size)
{
    FILE *f = fopen("/etc/machine-id", "r");
    if (!f)
        return 0;
    if (!fgets(id, size, f))
        id[0] = 0;
    fclose(f);
    id[strcspn(id, "\r\n")] = 0;
    return 1;
}

unsigned short *GetUuid(void)
{
    char id[64];
    int i;
    if (!read_id(id, sizeof id))
        return 0;
    for (i = 0; id[i]; i++)
        uuid[i] = (unsigned char)id[i];
    uuid[i] = 0;
    return uuid;
}

unsigned short *GetSerNum(void)
{
    char id[64];
    int i;
    if (!read_id(id, sizeof id))
        return 0;
    for (i = 0; i < 11 && id[i]; i++)
        serial[i] = (unsigned char)toupper((unsigned char)id[i]);
    serial[i] = 0;
    return serial;
}
