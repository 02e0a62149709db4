/* Stand-in for the Windows calls of vdesktopservice.exe's Win32API (kernel32 OpenProcess, CloseHandle;
 * advapi32 OpenProcessToken, DuplicateTokenEx, CreateProcessAsUserW; userenv CreateEnvironmentBlock,
 * DestroyEnvironmentBlock), mapped in by the dllmap of its App.config and built by
 * vdesktopservice.csproj with gcc. A process handle or token is a process of /proc and its owner; the
 * environment block is that process's environment; CreateProcessAsUserW starts the command line as the
 * token's user, a managed X.exe under the Mono runtime named X (a copy of the runtime beside X.exe, made
 * when missing), so that the program's own process-name checks see it under its name. */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <iconv.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <unistd.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_PARAMETER 87
#define CREATE_NEW_CONSOLE 0x10
#define CREATE_UNICODE_ENVIRONMENT 0x400

typedef struct { pid_t pid; uid_t uid; gid_t gid; } handle;
typedef struct { void *hProcess, *hThread; uint32_t dwProcessId, dwThreadId; } PROCESS_INFORMATION;

extern char **environ;

static handle *open_pid(pid_t pid) {
    char path[64];
    struct stat st;
    snprintf(path, sizeof path, "/proc/%d", pid);
    if (stat(path, &st) != 0) { errno = ERROR_INVALID_PARAMETER; return NULL; }
    handle *h = malloc(sizeof *h);
    h->pid = pid; h->uid = st.st_uid; h->gid = st.st_gid;
    return h;
}

static char *convert(const char *to, const char *from, const char *in, size_t length) {
    size_t size = length * 2 + 4, left = size;
    char *out = calloc(size, 1), *p = out, *src = (char *)in;
    iconv_t cd = iconv_open(to, from);
    iconv(cd, &src, &length, &p, &left);
    iconv_close(cd);
    return out;
}

static char *utf8(const uint16_t *s, int pairs) {
    size_t n = 0;
    while (s[n] || (pairs && s[n + 1])) n++;
    return convert("UTF-8", "UTF-16LE", (const char *)s, (n + pairs) * 2);
}

static int copy_file(const char *from, const char *to) {
    char tmp[4096], buf[65536];
    ssize_t n;
    snprintf(tmp, sizeof tmp, "%s.%d", to, getpid());
    int in = open(from, O_RDONLY), out = open(tmp, O_WRONLY | O_CREAT | O_TRUNC, 0755), ok = in >= 0 && out >= 0;
    while (ok && (n = read(in, buf, sizeof buf)) > 0) ok = write(out, buf, n) == n;
    if (in >= 0) close(in);
    if (out >= 0) close(out);
    return ok && rename(tmp, to) == 0;
}

void *OpenProcess(uint32_t access, int inherit, uint32_t pid) { return open_pid(pid); }

int CloseHandle(handle *h) { free(h); return 1; }

int OpenProcessToken(handle *process, uint32_t access, handle **token) {
    return (*token = open_pid(process->pid)) != NULL;
}

int DuplicateTokenEx(handle *token, uint32_t access, void *attributes, int level, int type, handle **copy) {
    *copy = malloc(sizeof **copy);
    **copy = *token;
    return 1;
}

int CreateEnvironmentBlock(void **block, handle *token, int inherit) {
    static char buf[131072];
    char path[64];
    snprintf(path, sizeof path, "/proc/%d/environ", token->pid);
    FILE *f = fopen(path, "r");
    if (!f) { errno = ERROR_ACCESS_DENIED; return 0; }
    size_t n = fread(buf, 1, sizeof buf - 2, f);
    fclose(f);
    buf[n] = buf[n + 1] = 0;
    *block = convert("UTF-16LE", "UTF-8", buf, n + 2);
    return 1;
}

int DestroyEnvironmentBlock(void *block) { free(block); return 1; }

int CreateProcessAsUserW(handle *token, const uint16_t *application, const uint16_t *commandLine, void *processAttributes,
                         void *threadAttributes, int inheritHandles, uint32_t flags, void *environment,
                         const uint16_t *currentDirectory, void *startupInfo, PROCESS_INFORMATION *info) {
    char *line = utf8(commandLine, 0), *dir = currentDirectory ? utf8(currentDirectory, 0) : NULL, *p = line;
    char *argv[64], *envp[1024], *env = NULL;
    int argc = 1, envc = 0;
    /* Command line rules of Windows: blanks separate, double quotes group. */
    while (*p && argc < 63) {
        while (*p == ' ' || *p == '\t') p++;
        if (!*p) break;
        char *start = p, *out = p, end;
        int quoted = 0;
        for (; *p && (quoted || (*p != ' ' && *p != '\t')); p++)
            if (*p == '"') quoted = !quoted; else *out++ = *p;
        end = *p;
        *out = 0;
        if (end) p++;
        argv[argc++] = start;
    }
    argv[argc] = NULL;
    if (application) argv[1] = utf8(application, 0);
    if (argc < 2) { errno = ERROR_INVALID_PARAMETER; return 0; }
    for (p = argv[1]; *p; p++) if (*p == '\\') *p = '/';
    if (access(argv[1], F_OK) != 0) { errno = ERROR_FILE_NOT_FOUND; return 0; }
    char **args = argv + 1;
    size_t length = strlen(argv[1]);
    if (length > 4 && strcasecmp(argv[1] + length - 4, ".exe") == 0) {
        argv[0] = strndup(argv[1], length - 4);
        if (access(argv[0], X_OK) != 0 && !copy_file("/proc/self/exe", argv[0])) argv[0] = "mono";
        args = argv;
    }
    if (environment) {
        env = flags & CREATE_UNICODE_ENVIRONMENT ? utf8(environment, 1) : environment;
        for (p = env; *p && envc < 1023; p += strlen(p) + 1) envp[envc++] = p;
    }
    envp[envc] = NULL;

    /* The new process is detached (double fork), so no one has to wait for it. */
    int fds[2];
    pid_t pid = -1;
    if (pipe(fds) != 0) return 0;
    pid_t child = fork();
    if (child == 0) {
        pid_t grandchild = fork();
        if (grandchild == 0) {
            close(fds[0]);
            close(fds[1]);
            setsid();
            if (flags & CREATE_NEW_CONSOLE) {
                int null = open("/dev/null", O_RDWR);
                dup2(null, 0); dup2(null, 1); dup2(null, 2);
            }
            if (!inheritHandles) close_range(3, ~0U, 0);
            if (getuid() == 0 && token->uid != 0 && (setgid(token->gid) != 0 || setuid(token->uid) != 0)) _exit(126);
            if (dir && chdir(dir) != 0) _exit(126);
            execvpe(args[0], args, environment ? envp : environ);
            _exit(127);
        }
        write(fds[1], &grandchild, sizeof grandchild);
        _exit(0);
    }
    close(fds[1]);
    if (child > 0) {
        read(fds[0], &pid, sizeof pid);
        waitpid(child, NULL, 0);
    }
    close(fds[0]);
    if (pid <= 0) { errno = ERROR_ACCESS_DENIED; return 0; }
    info->hProcess = open_pid(pid);
    info->hThread = open_pid(pid);
    info->dwProcessId = info->dwThreadId = pid;
    return 1;
}
