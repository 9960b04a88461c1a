/* STAND-IN for netapi32.dll's NetShareEnum (level 1) and NetApiBufferFree: the shares of this
   machine, read from the Samba-style smb.conf that NETAPI32_SMB_CONF names (else
   /etc/samba/smb.conf). Each section but [global] is a share; "comment" gives its remark, and
   [printers] or "printable = yes" makes it a print queue. The server name is not looked at. */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    uint16_t *netname;
    uint32_t type;
    uint16_t *remark;
} SHARE_INFO_1;

typedef struct {
    char name[256];
    char remark[512];
    int printable;
} Share;

static char *trim(char *s)
{
    char *end;

    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = 0;
    return s;
}

/* UTF-8 to UTF-16; returns the next free place after the terminating zero. */
static uint16_t *copyUtf16(uint16_t *to, const unsigned char *from)
{
    while (*from) {
        uint32_t c = *from++;
        if (c >= 0xC0) {
            int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : 1;
            c &= 0x3F >> more;
            while (more-- && (*from & 0xC0) == 0x80)
                c = (c << 6) | (*from++ & 0x3F);
        }
        if (c >= 0x10000) {
            c -= 0x10000;
            *to++ = (uint16_t)(0xD800 + (c >> 10));
            *to++ = (uint16_t)(0xDC00 + (c & 0x3FF));
        } else {
            *to++ = (uint16_t)c;
        }
    }
    *to++ = 0;
    return to;
}

int NetShareEnum(const uint16_t *serverName, int level, void **buffer, int prefMaxLen,
                 int *entriesRead, int *totalEntries, int *resumeHandle)
{
    const char *path = getenv("NETAPI32_SMB_CONF");
    Share *shares = 0;
    int count = 0, inShare = 0, i;
    char line[1024];
    size_t size;
    FILE *conf;
    SHARE_INFO_1 *info;
    uint16_t *text;

    (void)serverName; (void)prefMaxLen; (void)resumeHandle;
    if (level != 1)
        return 124; /* ERROR_INVALID_LEVEL */
    conf = fopen(path && *path ? path : "/etc/samba/smb.conf", "r");
    if (conf == 0)
        return 2; /* ERROR_FILE_NOT_FOUND */
    while (fgets(line, sizeof line, conf)) {
        char *s = trim(line), *eq;
        if (*s == '#' || *s == ';' || *s == 0)
            continue;
        if (*s == '[') {
            char *close = strchr(s, ']');
            if (close)
                *close = 0;
            s = trim(s + 1);
            inShare = strcasecmp(s, "global") != 0;
            if (inShare) {
                shares = realloc(shares, (count + 1) * sizeof *shares);
                snprintf(shares[count].name, sizeof shares[count].name, "%s", s);
                shares[count].remark[0] = 0;
                shares[count].printable = strcasecmp(s, "printers") == 0;
                count++;
            }
            continue;
        }
        eq = strchr(s, '=');
        if (eq == 0 || !inShare)
            continue;
        *eq = 0;
        s = trim(s);
        eq = trim(eq + 1);
        if (strcasecmp(s, "comment") == 0)
            snprintf(shares[count - 1].remark, sizeof shares[count - 1].remark, "%s", eq);
        else if ((strcasecmp(s, "printable") == 0 || strcasecmp(s, "print ok") == 0)
                 && (strcasecmp(eq, "yes") == 0 || strcasecmp(eq, "true") == 0 || strcmp(eq, "1") == 0))
            shares[count - 1].printable = 1;
    }
    fclose(conf);

    size = count * sizeof(SHARE_INFO_1);
    for (i = 0; i < count; i++)
        size += (strlen(shares[i].name) + strlen(shares[i].remark) + 2) * 2 * sizeof(uint16_t);
    info = calloc(1, size ? size : 1);
    text = (uint16_t *)(info + count);
    for (i = 0; i < count; i++) {
        info[i].netname = text;
        text = copyUtf16(text, (const unsigned char *)shares[i].name);
        info[i].remark = text;
        text = copyUtf16(text, (const unsigned char *)shares[i].remark);
        info[i].type = shares[i].printable ? 1 : 0;
    }
    free(shares);
    *buffer = info;
    *entriesRead = *totalEntries = count;
    return 0;
}

int NetApiBufferFree(void *buffer)
{
    free(buffer);
    return 0;
}
