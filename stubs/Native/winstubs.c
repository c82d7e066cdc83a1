/* Stand-in for the Windows DLL entry points that the code declares (kernel32, user32, shell32,
 * sensapi, SrClient). Built by gcc during the build into libwinstubs.so; Mono's <dllmap> entries
 * (winstubs.dll.config) send the Windows DLL names here. Strings arrive as UTF-8 (CharSet.Auto
 * is Ansi under Mono). The last error is errno, which Mono keeps for Marshal.GetLastWin32Error. */
#define _GNU_SOURCE
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <malloc.h>
#include <ifaddrs.h>
#include <net/if.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <time.h>
#if defined(__x86_64__) || defined(__i386__)
#include <cpuid.h>
#endif

/* kernel32 */
void SetLastError(unsigned int code) { errno = (int)code; }

/* Windows trims the working set; glibc hands free heap pages back to the system. */
int SetProcessWorkingSetSize(void *process, intptr_t min, intptr_t max)
{
    malloc_trim(0);
    return 1;
}

/* DRIVE_NO_ROOT_DIR 1, REMOVABLE 2, FIXED 3, REMOTE 4, CDROM 5, RAMDISK 6, from the file system
 * the path lies on. */
int GetDriveType(const char *path)
{
    struct statfs fs;
    if (path == NULL || statfs(path, &fs) != 0) return 1;
    switch ((unsigned long)fs.f_type) {
    case 0x6969: case 0xFF534D42: case 0xFE534D42: case 0x517B: case 0x65735546: return 4;
    case 0x9660: case 0x15013346: return 5;
    case 0x01021994: case 0x858458F6: return 6;
    default: return 3;
    }
}

/* The volume serial number is the file system id of the path's file system. */
int GetVolumeInformation(const char *root, char *name, unsigned int nameSize, unsigned int *serial,
                         unsigned int *maxComponent, unsigned int *flags, char *fsName, unsigned int fsNameSize)
{
    struct statvfs vfs;
    if (root == NULL || statvfs(root, &vfs) != 0) { errno = 3; return 0; }
    uint64_t id = (uint64_t)vfs.f_fsid;
    if (name && nameSize) name[0] = 0;
    if (fsName && fsNameSize) fsName[0] = 0;
    if (serial) *serial = (unsigned int)(id ^ (id >> 32));
    if (maxComponent) *maxComponent = (unsigned int)vfs.f_namemax;
    if (flags) *flags = 0;
    return 1;
}

/* EDX and EAX of CPUID leaf 1, the two halves of WMI's Win32_Processor.ProcessorId. */
int ProcessorSignature(unsigned int *edx, unsigned int *eax)
{
#if defined(__x86_64__) || defined(__i386__)
    unsigned int a, b, c, d;
    if (!__get_cpuid(1, &a, &b, &c, &d)) return 0;
    *edx = d; *eax = a;
    return 1;
#else
    return 0;
#endif
}

/* user32: there is no Windows window manager or speaker here; the calls succeed. */
int SetWindowPos(void *hwnd, void *after, int x, int y, int cx, int cy, unsigned int flags) { return 1; }
int MessageBeep(unsigned int type) { return 1; }
int DestroyIcon(void *icon) { return 1; }

/* shell32: SHFILEINFO as Mono lays it out with Ansi strings. */
typedef struct { void *hIcon; int iIcon; unsigned int dwAttributes; char szDisplayName[260]; char szTypeName[80]; } SHFILEINFO;

int SHGetFileInfo(const char *path, unsigned int attrs, SHFILEINFO *info, unsigned int size, unsigned int flags)
{
    struct stat st;
    if (path == NULL || stat(path, &st) != 0) return 0;
    if (info) {
        const char *name = path;
        size_t len = strlen(path);
        while (len > 1 && path[len - 1] == '/') len--;
        for (size_t i = 0; i + 1 < len; i++) if (path[i] == '/') name = path + i + 1;
        memset(info, 0, sizeof *info);
        snprintf(info->szDisplayName, sizeof info->szDisplayName, "%.*s", (int)(len - (name - path)), name);
        snprintf(info->szTypeName, sizeof info->szTypeName, "%s", S_ISDIR(st.st_mode) ? "File folder" : "File");
        info->dwAttributes = S_ISDIR(st.st_mode) ? 0x10 : 0x80;
    }
    return 1;
}

/* sensapi: NETWORK_ALIVE_LAN when an interface other than loopback is up and running. */
int IsNetworkAlive(unsigned int *flags)
{
    struct ifaddrs *list, *a;
    int alive = 0;
    if (getifaddrs(&list) != 0) return 0;
    for (a = list; a; a = a->ifa_next)
        if ((a->ifa_flags & IFF_UP) && (a->ifa_flags & IFF_RUNNING) && !(a->ifa_flags & IFF_LOOPBACK)) alive = 1;
    freeifaddrs(list);
    if (alive && flags) *flags = 1;
    errno = 0;
    return alive;
}

/* SrClient: restore points are recorded one line each in RestorePoints.txt in the folder that
 * MONO_REGISTRY_PATH names (the scratch machine), else in ~/.mono. Begin (100, 102) takes the
 * next sequence number; End (101, 103) must name a begun one. */
#pragma pack(push, 4)
typedef struct { int dwEventType; int dwRestorePtType; int64_t llSequenceNumber; char szDescription[256]; } RESTOREPOINTINFO;
#pragma pack(pop)
typedef struct { int nStatus; int64_t llSequenceNumber; } STATEMGRSTATUS;

static FILE *OpenStore(const char *mode)
{
    char path[4096];
    const char *dir = getenv("MONO_REGISTRY_PATH");
    if (dir && *dir) snprintf(path, sizeof path, "%s/RestorePoints.txt", dir);
    else snprintf(path, sizeof path, "%s/.mono/RestorePoints.txt", getenv("HOME") ? getenv("HOME") : ".");
    return fopen(path, mode);
}

int SRSetRestorePoint(RESTOREPOINTINFO *spec, STATEMGRSTATUS *status)
{
    int64_t seq, last = 0, begun = 0;
    char kind[16];
    FILE *f = OpenStore("r");
    if (f) {
        while (fscanf(f, "%lld %15s %*[^\n]", (long long *)&seq, kind) == 2) {
            if (seq > last) last = seq;
            if (seq == spec->llSequenceNumber && strcmp(kind, "begin") == 0) begun = 1;
        }
        fclose(f);
    }
    int begin = spec->dwEventType == 100 || spec->dwEventType == 102;
    if (!begin && !begun) { status->nStatus = 13; errno = 13; return 0; }
    seq = begin ? last + 1 : spec->llSequenceNumber;
    if (!(f = OpenStore("a"))) { status->nStatus = errno; return 0; }
    fprintf(f, "%lld %s %d %ld %.256s\n", (long long)seq, begin ? "begin" : "end", spec->dwRestorePtType, (long)time(NULL), spec->szDescription);
    fclose(f);
    status->nStatus = 0;
    status->llSequenceNumber = seq;
    errno = 0;
    return 1;
}
