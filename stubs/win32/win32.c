/*
 * Stand-in for the Windows DLLs the parts Declare / DllImport (user32, kernel32, advapi32,
 * netapi32, mpr, credui), for running under Mono on Linux. Mono maps the DLL names to this
 * library through the dllmap entries that win32.targets writes beside each assembly.
 * Only the functions the code calls are here.
 *   - Window calls do the plain harmless thing (there are no native Windows windows under Mono).
 *   - Environment calls do the real thing on this machine.
 *   - Network and security calls answer for the one-machine network: this host (its host name,
 *     localhost, 127.0.0.1) in the workgroup WORKGROUP, its users and groups from /etc/passwd and
 *     /etc/group; any other host answers ERROR_BAD_NETPATH, and what Linux has no notion of
 *     (registry, credential prompts) answers the Windows "not found" / "not supported" code.
 * Strings: Ansi and Auto arrive as UTF-8 under Mono on Linux, Unicode as UTF-16. Error codes for
 * Marshal.GetLastWin32Error go through errno, which Mono reads after a SetLastError call.
 * Buffers handed to the caller (NetApiBufferFree frees them) are mapped below 2 GB where the
 * system allows, because the callers walk them with IntPtr.ToInt32, as 32-bit Windows allowed.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <grp.h>
#include <pwd.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/utsname.h>
#include <unistd.h>

typedef uint16_t WCHAR;

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_PATH_NOT_FOUND 3
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_NOT_SUPPORTED 50
#define ERROR_BAD_NETPATH 53
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_INVALID_LEVEL 124
#define ERROR_ENVVAR_NOT_FOUND 203
#define ERROR_NOT_FOUND 1168
#define ERROR_NONE_MAPPED 1332
#define ERROR_NOT_CONNECTED 2250
#define ERROR_NO_BROWSER_SERVERS_FOUND 6118
#define NERR_GroupNotFound 2220
#define NERR_UserNotFound 2221

#define WORKGROUP "WORKGROUP"

/* ---------- strings ---------- */

static char *utf16_to_utf8(const WCHAR *w)
{
    size_t n = 0, i, o = 0;
    char *s;
    if (!w) return NULL;
    while (w[n]) n++;
    s = malloc(n * 3 + 1);
    if (!s) return NULL;
    for (i = 0; i < n; i++) {
        unsigned c = w[i];
        if (c < 0x80) s[o++] = (char)c;
        else if (c < 0x800) { s[o++] = (char)(0xC0 | (c >> 6)); s[o++] = (char)(0x80 | (c & 0x3F)); }
        else { s[o++] = (char)(0xE0 | (c >> 12)); s[o++] = (char)(0x80 | ((c >> 6) & 0x3F)); s[o++] = (char)(0x80 | (c & 0x3F)); }
    }
    s[o] = 0;
    return s;
}

/* UTF-8 to UTF-16 into out (room for max units including the terminator); returns units written
   without the terminator. With out NULL it only counts. */
static size_t utf8_to_utf16(const char *s, WCHAR *out, size_t max)
{
    const unsigned char *p = (const unsigned char *)s;
    size_t o = 0;
    while (*p) {
        unsigned c = *p++;
        if (c >= 0xE0 && p[0] && p[1]) { c = ((c & 0x0F) << 12) | ((p[0] & 0x3F) << 6) | (p[1] & 0x3F); p += 2; }
        else if (c >= 0xC0 && p[0]) { c = ((c & 0x1F) << 6) | (p[0] & 0x3F); p += 1; }
        if (out && o + 1 < max) out[o] = (WCHAR)c;
        o++;
    }
    if (out && max) out[o < max ? o : max - 1] = 0;
    return o;
}

/* ---------- this machine ---------- */

static void host_name(char *buf, size_t n)
{
    char *dot;
    if (gethostname(buf, n) != 0) strncpy(buf, "localhost", n);
    buf[n - 1] = 0;
    dot = strchr(buf, '.');
    if (dot) *dot = 0;
}

/* True for NULL, "", ".", this host's name, localhost and 127.0.0.1, with or without leading \\. */
static int is_this_host(const char *name)
{
    char me[256];
    if (!name) return 1;
    while (*name == '\\' || *name == '/') name++;
    if (!*name || strcmp(name, ".") == 0) return 1;
    if (strcasecmp(name, "localhost") == 0 || strcmp(name, "127.0.0.1") == 0) return 1;
    host_name(me, sizeof me);
    return strcasecmp(name, me) == 0;
}

static int is_this_host_w(const WCHAR *name)
{
    char *s = utf16_to_utf8(name);
    int r = is_this_host(s);
    free(s);
    return r;
}

/* Host part of \\host\share. */
static int unc_is_this_host(const char *unc)
{
    char host[256];
    size_t i = 0;
    if (!unc) return 0;
    while (*unc == '\\' || *unc == '/') unc++;
    while (unc[i] && unc[i] != '\\' && unc[i] != '/' && i < sizeof host - 1) { host[i] = unc[i]; i++; }
    host[i] = 0;
    return host[0] && is_this_host(host);
}

/* ---------- buffers for the caller (NetApiBufferFree) ---------- */

struct block { void *user; size_t size; struct block *next; };
static struct block *blocks;

static void *low_alloc(size_t n)
{
    size_t total = (n + 4095) & ~(size_t)4095;
    void *p;
    struct block *b;
#if defined(__x86_64__) && defined(MAP_32BIT)
    p = mmap(NULL, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
#else
    p = mmap((void *)0x10000000, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
#endif
    if (p == MAP_FAILED) p = mmap(NULL, total, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
    if (p == MAP_FAILED) return NULL;
    b = malloc(sizeof *b);
    if (!b) { munmap(p, total); return NULL; }
    b->user = p; b->size = total; b->next = blocks; blocks = b;
    memset(p, 0, total);
    return p;
}

/* The callers pass the buffer back as an IntPtr or as a 32-bit Integer. */
int NetApiBufferFree(void *p)
{
    struct block **pp;
    for (pp = &blocks; *pp; pp = &(*pp)->next) {
        struct block *b = *pp;
        if (b->user == p || (uint32_t)(uintptr_t)b->user == (uint32_t)(uintptr_t)p) {
            *pp = b->next;
            munmap(b->user, b->size);
            free(b);
            return ERROR_SUCCESS;
        }
    }
    return p ? ERROR_INVALID_PARAMETER : ERROR_SUCCESS;
}

/* A buffer of count one-string entries (LOCALGROUP_USERS_INFO_0, GROUP_USERS_INFO_0,
   SERVER_INFO_100 without its platform id...) laid out as pointer array, then UTF-16 strings. */
static void *string_entries_w(char **names, int count)
{
    size_t size = (size_t)count * sizeof(WCHAR *), off;
    char *buf;
    int i;
    for (i = 0; i < count; i++) size += (utf8_to_utf16(names[i], NULL, 0) + 1) * sizeof(WCHAR);
    buf = low_alloc(size ? size : 1);
    if (!buf) return NULL;
    off = (size_t)count * sizeof(WCHAR *);
    for (i = 0; i < count; i++) {
        size_t len = utf8_to_utf16(names[i], NULL, 0) + 1;
        WCHAR *w = (WCHAR *)(buf + off);
        utf8_to_utf16(names[i], w, len);
        ((WCHAR **)buf)[i] = w;
        off += len * sizeof(WCHAR);
    }
    return buf;
}

/* ---------- user32: no native windows under Mono ---------- */

int LockWindowUpdate(intptr_t hwnd) { (void)hwnd; return 1; }
int GetInputState(void) { return 0; }                         /* no input waiting */
int HideCaret(int hwnd) { (void)hwnd; return 1; }
int ReleaseCapture(void) { return 1; }
int SetParent(int child, int parent) { (void)child; (void)parent; return 0; } /* not re-parented */
int SendMessageA(int hwnd, int msg, int wparam, void *lparam) { (void)hwnd; (void)msg; (void)wparam; (void)lparam; return 0; }
int GetWindowLongA(int hwnd, int index) { (void)hwnd; (void)index; return 0; }
int EnableWindow(int hwnd, int enable) { (void)hwnd; (void)enable; return 0; } /* was enabled */
int DestroyIcon(intptr_t hicon) { (void)hicon; return 1; }      /* Mono keeps its own icons */

/* ---------- kernel32: this machine ---------- */

int GetEnvironmentVariableA(const char *name, char *buf, int size)
{
    const char *v = name ? getenv(name) : NULL;
    int len;
    if (!v) { errno = ERROR_ENVVAR_NOT_FOUND; return 0; }
    len = (int)strlen(v);
    if (!buf || len + 1 > size) return len + 1;
    memcpy(buf, v, (size_t)len + 1);
    return len;
}

/* The Windows folder: %WINDIR% when this machine sets it, else "path not found". */
int GetSystemWindowsDirectoryA(char *buf, int size)
{
    const char *v = getenv("WINDIR");
    int len;
    if (!v || !*v) { errno = ERROR_PATH_NOT_FOUND; return 0; }
    len = (int)strlen(v);
    if (!buf || len + 1 > size) return len + 1;
    memcpy(buf, v, (size_t)len + 1);
    return len;
}

/* ---------- advapi32: accounts and registry ---------- */

/* Well-known SIDs, the same on every Windows machine. This machine has no other SIDs. */
static const struct { const char *sid, *name, *domain; int use; } known_sids[] = {
    { "S-1-1-0", "Everyone", "", 5 },
    { "S-1-5-18", "SYSTEM", "NT AUTHORITY", 5 },
    { "S-1-5-32-544", "Administrators", "BUILTIN", 4 },
    { "S-1-5-32-545", "Users", "BUILTIN", 4 },
    { "S-1-5-32-546", "Guests", "BUILTIN", 4 },
};
#define KNOWN_SIDS ((int)(sizeof known_sids / sizeof known_sids[0]))

static int sid_to_string(const unsigned char *sid, char *out, size_t n)
{
    uint64_t auth = 0;
    int i, count, o;
    if (!sid || sid[0] != 1 || sid[1] > 15) return 0;
    count = sid[1];
    for (i = 2; i < 8; i++) auth = (auth << 8) | sid[i];
    o = snprintf(out, n, "S-1-%llu", (unsigned long long)auth);
    for (i = 0; i < count && o > 0 && (size_t)o < n; i++) {
        const unsigned char *p = sid + 8 + 4 * i;
        uint32_t sub = (uint32_t)p[0] | ((uint32_t)p[1] << 8) | ((uint32_t)p[2] << 16) | ((uint32_t)p[3] << 24);
        o += snprintf(out + o, n - (size_t)o, "-%u", sub);
    }
    return o > 0 && (size_t)o < n;
}

/* Binary form of "S-1-a-s1-s2..." into out; returns its length. */
static int string_to_sid(const char *s, unsigned char *out)
{
    unsigned long long auth;
    int count = 0, i;
    char *end;
    if (strncmp(s, "S-1-", 4) != 0) return 0;
    auth = strtoull(s + 4, &end, 10);
    out[0] = 1;
    for (i = 0; i < 6; i++) out[2 + i] = (unsigned char)(auth >> (8 * (5 - i)));
    while (*end == '-' && count < 15) {
        unsigned long sub = strtoul(end + 1, &end, 10);
        unsigned char *p = out + 8 + 4 * count++;
        p[0] = (unsigned char)sub; p[1] = (unsigned char)(sub >> 8); p[2] = (unsigned char)(sub >> 16); p[3] = (unsigned char)(sub >> 24);
    }
    out[1] = (unsigned char)count;
    return 8 + 4 * count;
}

/* Copies a name into a caller's buffer of *cch characters, Windows style: on a short buffer the
   size needed (with the terminator) goes back in *cch. */
static int put_name(const char *name, char *buf, int *cch)
{
    int len = (int)strlen(name);
    if (!buf || !cch || *cch < len + 1) { if (cch) *cch = len + 1; return 0; }
    memcpy(buf, name, (size_t)len + 1);
    *cch = len;
    return 1;
}

int LookupAccountSidA(const char *system, const unsigned char *sid, char *name, int *cchName,
                      char *domain, int *cchDomain, int *use)
{
    char str[200];
    int i, ok1, ok2;
    if (!is_this_host(system)) { errno = 1722; return 0; }   /* RPC_S_SERVER_UNAVAILABLE */
    if (!sid_to_string(sid, str, sizeof str)) { errno = ERROR_INVALID_PARAMETER; return 0; }
    for (i = 0; i < KNOWN_SIDS; i++) {
        if (strcmp(str, known_sids[i].sid) != 0) continue;
        ok1 = put_name(known_sids[i].name, name, cchName);
        ok2 = put_name(known_sids[i].domain, domain, cchDomain);
        if (!ok1 || !ok2) { errno = ERROR_INSUFFICIENT_BUFFER; return 0; }
        if (use) *use = known_sids[i].use;
        return 1;
    }
    errno = ERROR_NONE_MAPPED;
    return 0;
}

int LookupAccountName(const char *system, const char *account, unsigned char *sid, int *cbSid,
                      char *domain, int *cchDomain, int *use)
{
    unsigned char bin[68];
    const char *bare;
    int i, len, ok;
    if (!is_this_host(system)) { errno = 1722; return 0; }
    if (!account) { errno = ERROR_INVALID_PARAMETER; return 0; }
    bare = strrchr(account, '\\');
    bare = bare ? bare + 1 : account;
    for (i = 0; i < KNOWN_SIDS; i++) {
        if (strcasecmp(bare, known_sids[i].name) != 0) continue;
        len = string_to_sid(known_sids[i].sid, bin);
        ok = put_name(known_sids[i].domain, domain, cchDomain);
        if (!sid || !cbSid || *cbSid < len) { if (cbSid) *cbSid = len; ok = 0; }
        if (!ok) { errno = ERROR_INSUFFICIENT_BUFFER; return 0; }
        memcpy(sid, bin, (size_t)len);
        *cbSid = len;
        if (use) *use = known_sids[i].use;
        return 1;
    }
    errno = ERROR_NONE_MAPPED;
    return 0;
}

int ConvertSidToStringSid(const unsigned char *sid, char **out)
{
    char str[200];
    char *buf;
    if (!out || !sid_to_string(sid, str, sizeof str)) { errno = 1337; return 0; } /* ERROR_INVALID_SID */
    buf = low_alloc(strlen(str) + 1);
    if (!buf) { errno = ERROR_NOT_ENOUGH_MEMORY; return 0; }
    strcpy(buf, str);
    *out = buf;
    return 1;
}

/* Linux has no registry: every key is "not found". */
int64_t RegOpenKeyExW(intptr_t hkey, const WCHAR *subkey, uint32_t options, int sam, intptr_t *result)
{
    (void)hkey; (void)subkey; (void)options; (void)sam;
    if (result) *result = 0;
    return ERROR_FILE_NOT_FOUND;
}


/* ---------- netapi32: the one-machine network ---------- */

static int add_name(char ***list, int *count, const char *name)
{
    int i;
    char **l;
    for (i = 0; i < *count; i++) if (strcmp((*list)[i], name) == 0) return 1;
    l = realloc(*list, sizeof(char *) * (size_t)(*count + 1));
    if (!l) return 0;
    *list = l;
    l[(*count)++] = strdup(name);
    return 1;
}

static void free_names(char **list, int count)
{
    int i;
    for (i = 0; i < count; i++) free(list[i]);
    free(list);
}

static int answer_entries(char **names, int count, void **buf, int *read, int *total)
{
    void *b = string_entries_w(names, count);
    free_names(names, count);
    if (!b) return ERROR_NOT_ENOUGH_MEMORY;
    *buf = b;
    if (read) *read = count;
    if (total) *total = count;
    return ERROR_SUCCESS;
}

/* Local groups of a user: the /etc/group entries that list it, and its primary group. */
static int local_groups(const char *server, const char *user, int level, void **buf, int *read, int *total)
{
    struct passwd *pw;
    struct group *gr;
    char **names = NULL;
    int count = 0, i;
    const char *bare;
    if (buf) *buf = NULL;
    if (read) *read = 0;
    if (total) *total = 0;
    if (!is_this_host(server)) return ERROR_BAD_NETPATH;
    if (level != 0) return ERROR_INVALID_LEVEL;
    if (!user || !buf) return ERROR_INVALID_PARAMETER;
    bare = strrchr(user, '\\');
    bare = bare ? bare + 1 : user;
    pw = getpwnam(bare);
    if (!pw) return NERR_UserNotFound;
    gr = getgrgid(pw->pw_gid);
    if (gr) add_name(&names, &count, gr->gr_name);
    setgrent();
    while ((gr = getgrent()) != NULL)
        for (i = 0; gr->gr_mem && gr->gr_mem[i]; i++)
            if (strcmp(gr->gr_mem[i], bare) == 0) add_name(&names, &count, gr->gr_name);
    endgrent();
    return answer_entries(names, count, buf, read, total);
}

int NetUserGetLocalGroups(const char *server, const char *user, int level, int flags, void **buf,
                          int prefmax, int *read, int *total)
{
    (void)flags; (void)prefmax;
    return local_groups(server, user, level, buf, read, total);
}

/* Members of a group: those /etc/group lists and those whose primary group it is. */
int NetGroupGetUsers(const WCHAR *server, const WCHAR *group, int level, void **buf, int prefmax,
                     int *read, int *total, void *resume)
{
    char *name;
    struct group *gr;
    struct passwd *pw;
    char **names = NULL;
    int count = 0, i;
    (void)prefmax; (void)resume;
    if (buf) *buf = NULL;
    if (read) *read = 0;
    if (total) *total = 0;
    if (!is_this_host_w(server)) return ERROR_BAD_NETPATH;
    if (level != 0) return ERROR_INVALID_LEVEL;
    if (!group || !buf) return ERROR_INVALID_PARAMETER;
    name = utf16_to_utf8(group);
    gr = getgrnam(name);
    free(name);
    if (!gr) return NERR_GroupNotFound;
    for (i = 0; gr->gr_mem && gr->gr_mem[i]; i++) add_name(&names, &count, gr->gr_mem[i]);
    setpwent();
    while ((pw = getpwent()) != NULL)
        if (pw->pw_gid == gr->gr_gid) add_name(&names, &count, pw->pw_name);
    endpwent();
    return answer_entries(names, count, buf, read, total);
}

/* SERVER_INFO_101 of this machine; name and comment in the width the caller reads. */
struct server_info_101 { int32_t platform_id; void *name; int32_t major, minor, type; void *comment; };
#define PLATFORM_ID_NT 500
#define SV_TYPE_WORKSTATION_SERVER 3

static void kernel_version(int32_t *major, int32_t *minor)
{
    struct utsname u;
    *major = 0; *minor = 0;
    if (uname(&u) == 0) sscanf(u.release, "%d.%d", major, minor);
}

int NetServerGetInfo(const char *server, int level, void **buf)
{
    struct server_info_101 *si;
    char me[256];
    if (buf) *buf = NULL;
    if (!is_this_host(server)) return ERROR_BAD_NETPATH;
    if (level != 101) return ERROR_INVALID_LEVEL;
    if (!buf) return ERROR_INVALID_PARAMETER;
    host_name(me, sizeof me);
    si = low_alloc(sizeof *si + strlen(me) + 2);
    if (!si) return ERROR_NOT_ENOUGH_MEMORY;
    si->platform_id = PLATFORM_ID_NT;
    si->name = (char *)(si + 1);
    strcpy((char *)si->name, me);
    si->comment = (char *)si->name + strlen(me);    /* the empty string after the name */
    kernel_version(&si->major, &si->minor);
    si->type = SV_TYPE_WORKSTATION_SERVER;
    *buf = si;
    return ERROR_SUCCESS;
}

/* Servers of a domain: this machine, in WORKGROUP. Levels 100 and 101, UTF-16 names. */
int NetServerEnum(const WCHAR *server, int level, void **buf, int prefmax, int *read, int *total,
                  int type, const WCHAR *domain, int *resume)
{
    char me[256];
    char *dom = utf16_to_utf8(domain);
    int other = dom && *dom && strcasecmp(dom, WORKGROUP) != 0;
    size_t entry, len;
    char *b;
    WCHAR *w;
    (void)prefmax; (void)type; (void)resume;
    free(dom);
    if (buf) *buf = NULL;
    if (read) *read = 0;
    if (total) *total = 0;
    if (!is_this_host_w(server)) return ERROR_BAD_NETPATH;
    if (level != 100 && level != 101) return ERROR_INVALID_LEVEL;
    if (!buf) return ERROR_INVALID_PARAMETER;
    if (other) return ERROR_NO_BROWSER_SERVERS_FOUND;
    host_name(me, sizeof me);
    len = utf8_to_utf16(me, NULL, 0) + 1;
    entry = level == 100 ? 2 * sizeof(void *) : sizeof(struct server_info_101);
    b = low_alloc(entry + (len + 1) * sizeof(WCHAR));
    if (!b) return ERROR_NOT_ENOUGH_MEMORY;
    w = (WCHAR *)(b + entry);
    utf8_to_utf16(me, w, len);
    if (level == 100) {
        *(int32_t *)b = PLATFORM_ID_NT;
        ((void **)b)[1] = w;
    } else {
        struct server_info_101 *si = (struct server_info_101 *)b;
        si->platform_id = PLATFORM_ID_NT;
        si->name = w;
        kernel_version(&si->major, &si->minor);
        si->type = SV_TYPE_WORKSTATION_SERVER;
        si->comment = w + len;                        /* empty string */
    }
    *buf = b;
    if (read) *read = 1;
    if (total) *total = 1;
    return ERROR_SUCCESS;
}

/* ---------- mpr: connections to \\host\share of this machine ---------- */

struct netresource { int32_t scope, type, displaytype, usage; void *local, *remote, *comment, *provider; };

static char **connections;
static int connection_count;

static int add_connection(const char *remote, int flags)
{
    (void)flags;
    if (!remote) return ERROR_INVALID_PARAMETER;
    if (!unc_is_this_host(remote)) { errno = ERROR_BAD_NETPATH; return ERROR_BAD_NETPATH; }
    add_name(&connections, &connection_count, remote);
    return ERROR_SUCCESS;
}

int WNetAddConnection3(intptr_t hwnd, const struct netresource *nr, const char *password, const char *user, int flags)
{
    (void)hwnd; (void)password; (void)user;
    return add_connection(nr ? (const char *)nr->remote : NULL, flags);
}

int WNetAddConnection3W(intptr_t hwnd, const struct netresource *nr, const WCHAR *password, const WCHAR *user, int flags)
{
    char *remote = nr ? utf16_to_utf8((const WCHAR *)nr->remote) : NULL;
    int r = add_connection(remote, flags);
    (void)hwnd; (void)password; (void)user;
    free(remote);
    return r;
}

int WNetCancelConnection2(const char *name, int flags, int force)
{
    int i;
    (void)flags; (void)force;
    for (i = 0; name && i < connection_count; i++) {
        if (strcasecmp(connections[i], name) != 0) continue;
        free(connections[i]);
        connections[i] = connections[--connection_count];
        return ERROR_SUCCESS;
    }
    errno = ERROR_NOT_CONNECTED;
    return ERROR_NOT_CONNECTED;
}

/* ---------- credui: no credential prompt on this machine ---------- */

int CredUIPromptForCredentialsW(void *info, const WCHAR *target, void *reserved, int autherror,
                                WCHAR *user, int usermax, WCHAR *password, int passwordmax, int *save, int flags)
{
    (void)info; (void)target; (void)reserved; (void)autherror; (void)user; (void)usermax;
    (void)password; (void)passwordmax; (void)save; (void)flags;
    return ERROR_NOT_SUPPORTED;
}

int CredUIConfirmCredentialsW(const WCHAR *target, int confirm)
{
    (void)target; (void)confirm;
    return ERROR_NOT_FOUND;                             /* no prompted credential is pending */
}
