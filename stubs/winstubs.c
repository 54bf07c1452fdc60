/*
 * Stand-in for the Windows DLLs that FenbeNix.Net calls (shell32, advapi32, user32, mpr), for
 * running the library under Mono on Linux. FenbeNixNet.dll.config maps those DLL names here.
 * Only the entry points the library declares are written, in the shapes of its declarations.
 * Build: gcc -shared -fPIC -o stubs/libwinstubs.so stubs/winstubs.c
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <pwd.h>
#include <unistd.h>
#include <sys/wait.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_BAD_NET_NAME 67
#define ERROR_ALREADY_ASSIGNED 85
#define ERROR_NOT_CONNECTED 2250
#define SHELL_OK 42 /* ShellExecute succeeds with any value above 32 */
#define SE_ERR_NOASSOC 31

/* shell32: "Open" succeeds for an existing file; "Print" sends it to the default printer with lp. */
intptr_t ShellExecuteA(void *hwnd, const char *operation, const char *file, const char *parameters,
                       const char *directory, int showCmd)
{
    if (file == NULL || access(file, F_OK) != 0)
        return ERROR_FILE_NOT_FOUND;
    if (operation != NULL && strcasecmp(operation, "Print") == 0) {
        pid_t pid = fork();
        if (pid == 0) {
            execlp("lp", "lp", "-s", "--", file, (char *)NULL);
            _exit(127);
        }
        int status = 0;
        if (pid < 0 || waitpid(pid, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0)
            return SE_ERR_NOASSOC;
    }
    return SHELL_OK;
}

/* advapi32: the login name and its closing NUL; fails when the buffer is too small. */
int GetUserNameA(char *buffer, uint32_t *size)
{
    struct passwd *pw = getpwuid(geteuid());
    if (pw == NULL || size == NULL)
        return 0;
    uint32_t needed = (uint32_t)strlen(pw->pw_name) + 1;
    if (buffer == NULL || *size < needed) {
        *size = needed;
        return 0;
    }
    memcpy(buffer, pw->pw_name, needed);
    *size = needed;
    return 1;
}

/* user32: there are no windows to bring forward here; both report success. */
int ShowWindow(void *hwnd, int flags) { return 1; }
int SetForegroundWindow(void *hwnd) { return 1; }

/* mpr: mapped drives are kept as "P:<TAB>\\server\share" lines in a file in the temp folder. */
typedef struct {
    uint32_t dwScope, dwType, dwDisplayType, dwUsage;
    const uint16_t *lpLocalName, *lpRemoteName, *lpComment, *lpProvider;
} NETRESOURCEW;

static void to_utf8(const uint16_t *in, char *out, size_t outSize)
{
    size_t n = 0;
    for (; in != NULL && *in != 0 && n + 4 < outSize; in++) {
        uint16_t c = *in;
        if (c < 0x80) {
            out[n++] = (char)c;
        } else if (c < 0x800) {
            out[n++] = (char)(0xC0 | (c >> 6));
            out[n++] = (char)(0x80 | (c & 0x3F));
        } else {
            out[n++] = (char)(0xE0 | (c >> 12));
            out[n++] = (char)(0x80 | ((c >> 6) & 0x3F));
            out[n++] = (char)(0x80 | (c & 0x3F));
        }
    }
    out[n] = 0;
}

static void table_path(char *path, size_t size)
{
    const char *tmp = getenv("TMPDIR");
    snprintf(path, size, "%s/winstubs-netdrives", (tmp != NULL && *tmp != 0) ? tmp : "/tmp");
}

/* Copies every line of the table but the one for local into keep (if given); true when found. */
static int table_scan(const char *local, FILE *keep)
{
    char path[4096], line[2048];
    int found = 0;
    table_path(path, sizeof path);
    FILE *f = fopen(path, "r");
    if (f == NULL)
        return 0;
    size_t len = strlen(local);
    while (fgets(line, sizeof line, f) != NULL) {
        if (strncmp(line, local, len) == 0 && line[len] == '\t')
            found = 1;
        else if (keep != NULL)
            fputs(line, keep);
    }
    fclose(f);
    return found;
}

uint32_t WNetAddConnection2W(NETRESOURCEW *resource, const uint16_t *password, const uint16_t *user,
                             uint32_t flags)
{
    char local[256], remote[1024], path[4096];
    to_utf8(resource->lpLocalName, local, sizeof local);
    to_utf8(resource->lpRemoteName, remote, sizeof remote);
    if (strncmp(remote, "\\\\", 2) != 0)
        return ERROR_BAD_NET_NAME;
    if (table_scan(local, NULL))
        return ERROR_ALREADY_ASSIGNED;
    table_path(path, sizeof path);
    FILE *f = fopen(path, "a");
    if (f == NULL)
        return ERROR_BAD_NET_NAME;
    fprintf(f, "%s\t%s\n", local, remote);
    fclose(f);
    return 0;
}

uint32_t WNetCancelConnection2W(const uint16_t *name, uint32_t flags, int force)
{
    char local[256], path[4096], temp[4200];
    to_utf8(name, local, sizeof local);
    table_path(path, sizeof path);
    snprintf(temp, sizeof temp, "%s.%d", path, (int)getpid());
    FILE *keep = fopen(temp, "w");
    if (keep == NULL)
        return ERROR_NOT_CONNECTED;
    int found = table_scan(local, keep);
    fclose(keep);
    if (!found) {
        remove(temp);
        return ERROR_NOT_CONNECTED;
    }
    rename(temp, path);
    return 0;
}
