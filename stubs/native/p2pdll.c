/* Stand-in for the native P2P download engine p2pdll.dll: the entry points that P2PInvoker
   declares and the code calls. It downloads from http on this machine or from a file URL, with no
   peers and no seeding; progress goes to the caller's window as WM_DOWNMESSAGE, posted the way
   Mono's X11 driver takes posted messages from another thread (a ClientMessage of the atom
   _SWF_PostMessageAtom carrying hwnd, message, wParam, lParam). Such a message carries 32-bit
   values, so the engine keeps its DownloadInfo records in memory below 2 GB. */
#include <errno.h>
#include <fcntl.h>
#include <netdb.h>
#include <poll.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/socket.h>
#include <sys/stat.h>
#include <sys/time.h>
#include <time.h>
#include <unistd.h>
#include <X11/Xlib.h>

#define WM_DOWNMESSAGE 0x052C
#define DOWN_FLAG 999
#define FORCE_HAS_DOWN 0x02
#define FORCE_COVER 0x04
#define FORCE_COVER_TMP 0x08
#define E_SUCCESS 1
#define E_FAIL 0
#define E_STOP -199
#define E_NO_INIT -198
#define E_ID_EQUAL -197
#define E_HAS_DOWN -194
#define E_URL_SIZE -192
#define E_URL_FMT -191
#define E_CHECK_DIR -190
#define E_FILE_EXIST -189
#define E_FILE_TMP_EXIST -188
#define E_FILE_NEW_FAIL -187
#define TIMEOUT_MS 5000
#define MAX_TASKS 64

typedef struct {
    int nID, nPer, nHour, nMin, nSec;
    double dSpeed;
    long long llDownSize, llFileSize;
} DownloadInfo;

typedef struct {
    int id, running;
    volatile int stop;
    DownloadInfo *info; /* the engine's own record, for callers that pass no pMem */
} Task;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Task tasks[MAX_TASKS];
static DownloadInfo *records;
static int initialised;
static char server[256];

int NdP2PInit(const char *serverUrl, int port, const char *cfgPath)
{
    (void)port;
    snprintf(server, sizeof server, "%s", serverUrl ? serverUrl : "");
    if (cfgPath && *cfgPath) mkdir(cfgPath, 0755);
    if (records == NULL) {
#ifdef MAP_32BIT
        records = mmap(NULL, MAX_TASKS * sizeof(DownloadInfo), PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
#else
        records = mmap((void *)0x10000000, MAX_TASKS * sizeof(DownloadInfo), PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_FIXED_NOREPLACE, -1, 0);
#endif
        if (records == MAP_FAILED) { records = NULL; return E_FAIL; }
        for (int i = 0; i < MAX_TASKS; i++) tasks[i].info = &records[i];
    }
    initialised = 1;
    return E_SUCCESS;
}

int NdP2PEnd(void)
{
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_TASKS; i++) if (tasks[i].running) tasks[i].stop = 1;
    initialised = 0;
    pthread_mutex_unlock(&lock);
    return E_SUCCESS;
}

int NdP2PStop(int id, int stopFlag)
{
    int found = 0;
    (void)stopFlag;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_TASKS; i++) {
        if (tasks[i].running && tasks[i].id == id) { tasks[i].stop = 1; found = 1; }
    }
    pthread_mutex_unlock(&lock);
    return found;
}

/* Nothing is shared by this stand-in, so there is no seed to stop. */
int NdP2PStopSeedPath(const char *path)
{
    (void)path;
    return E_SUCCESS;
}

static long long now_ms(void)
{
    struct timeval tv;
    gettimeofday(&tv, NULL);
    return tv.tv_sec * 1000LL + tv.tv_usec / 1000;
}

static void post(Display *dpy, Atom atom, void *hwnd, DownloadInfo *info)
{
    XClientMessageEvent ev;
    if (dpy == NULL || hwnd == NULL) return;
    memset(&ev, 0, sizeof ev);
    ev.type = ClientMessage;
    ev.window = (Window)hwnd;
    ev.message_type = atom;
    ev.format = 32;
    ev.data.l[0] = (long)hwnd;
    ev.data.l[1] = WM_DOWNMESSAGE;
    ev.data.l[2] = (long)info;
    ev.data.l[3] = DOWN_FLAG;
    XSendEvent(dpy, (Window)hwnd, False, NoEventMask, (XEvent *)&ev);
    XFlush(dpy);
}

/* Mono stops a thread for its garbage collector with a signal, and a socket read or write that
   has a time-out is not restarted after one (it fails with EINTR): such a call is made again. */
static ssize_t read_again(int fd, void *buffer, size_t length)
{
    ssize_t got;
    do got = read(fd, buffer, length); while (got < 0 && errno == EINTR);
    return got;
}

/* Opens the source: a file URL, or an http URL on a socket whose answer's header is read. Sets
   *size to the length when it is known, else -1. Returns a descriptor or a negative result code. */
static int open_source(const char *url, long long *size)
{
    char host[256], port[16] = "80", request[1200], header[8192];
    const char *path;
    struct addrinfo hints, *addr;
    *size = -1;
    if (strncmp(url, "file://", 7) == 0) {
        struct stat st;
        int fd = open(url + 7, O_RDONLY);
        if (fd < 0 || fstat(fd, &st) != 0) return E_URL_SIZE;
        *size = st.st_size;
        return fd;
    }
    if (strncmp(url, "http://", 7) != 0) return E_URL_FMT;
    path = strchr(url + 7, '/');
    size_t hostLen = path ? (size_t)(path - url - 7) : strlen(url + 7);
    if (hostLen == 0 || hostLen >= sizeof host) return E_URL_FMT;
    memcpy(host, url + 7, hostLen);
    host[hostLen] = 0;
    char *colon = strchr(host, ':');
    if (colon) { *colon = 0; snprintf(port, sizeof port, "%s", colon + 1); }
    memset(&hints, 0, sizeof hints);
    hints.ai_family = AF_INET;
    hints.ai_socktype = SOCK_STREAM;
    if (getaddrinfo(host, port, &hints, &addr) != 0) return E_URL_SIZE;
    int fd = socket(AF_INET, SOCK_STREAM, 0);
    struct timeval timeout = { TIMEOUT_MS / 1000, 0 };
    setsockopt(fd, SOL_SOCKET, SO_RCVTIMEO, &timeout, sizeof timeout);
    setsockopt(fd, SOL_SOCKET, SO_SNDTIMEO, &timeout, sizeof timeout);
    int connected = connect(fd, addr->ai_addr, addr->ai_addrlen) == 0;
    freeaddrinfo(addr);
    snprintf(request, sizeof request, "GET %s HTTP/1.0\r\nHost: %s\r\nConnection: close\r\n\r\n", path ? path : "/", host);
    ssize_t sent = -1;
    if (connected) do sent = write(fd, request, strlen(request)); while (sent < 0 && errno == EINTR);
    if (sent < 0) { close(fd); return E_URL_SIZE; }
    /* The header is read a byte at a time, so that the body starts right after it. */
    size_t len = 0;
    while (len < sizeof header - 1 && read_again(fd, header + len, 1) == 1) {
        header[++len] = 0;
        if (len >= 4 && strcmp(header + len - 4, "\r\n\r\n") == 0) break;
    }
    int status = 0;
    if (len < 4 || sscanf(header, "HTTP/%*s %d", &status) != 1 || status != 200) { close(fd); return E_URL_SIZE; }
    for (char *line = header; line; line = strstr(line, "\r\n") ? strstr(line, "\r\n") + 2 : NULL) {
        if (strncasecmp(line, "Content-Length:", 15) == 0) *size = atoll(line + 15);
    }
    return fd;
}

int NdP2PDown(const char *url, const char *path, int id, int force, void *hwnd, DownloadInfo *pMem, int freq)
{
    Task *task = NULL;
    char tmp[4200], buffer[65536];
    struct stat st;
    int result;

    if (!initialised) return E_NO_INIT;
    if (url == NULL || path == NULL || strlen(path) > 4096) return E_URL_FMT;
    /* A task of the same ID that is being stopped is waited for (up to the time-out); one that
       is still running is a clash. */
    for (int waited = 0;; waited += 10) {
        int stopping = 0, clash = 0;
        pthread_mutex_lock(&lock);
        for (int i = 0; i < MAX_TASKS; i++) {
            if (tasks[i].running && tasks[i].id == id) { if (tasks[i].stop) stopping = 1; else clash = 1; }
        }
        if (!stopping && !clash) break;
        pthread_mutex_unlock(&lock);
        if (clash || waited >= TIMEOUT_MS) return E_ID_EQUAL;
        usleep(10000);
    }
    for (int i = 0; i < MAX_TASKS && task == NULL; i++) if (!tasks[i].running) task = &tasks[i];
    if (task) { task->id = id; task->running = 1; task->stop = 0; }
    pthread_mutex_unlock(&lock);
    if (task == NULL) return E_FAIL;

    DownloadInfo *info = pMem ? pMem : task->info;
    memset(info, 0, sizeof *info);
    info->nID = id;
    snprintf(tmp, sizeof tmp, "%s.tq.dat", path);
    char *dir = strdup(path), *slash = strrchr(dir, '/');
    if (slash) *slash = 0;
    int dirOk = !slash || slash == dir || (stat(dir, &st) == 0 && S_ISDIR(st.st_mode));
    free(dir);
    if (!dirOk) { result = E_CHECK_DIR; goto done; }
    if (stat(path, &st) == 0) {
        if (!(force & FORCE_HAS_DOWN)) { result = E_HAS_DOWN; goto done; }
        if (!(force & FORCE_COVER)) { result = E_FILE_EXIST; goto done; }
    }
    if (stat(tmp, &st) == 0 && !(force & FORCE_COVER_TMP)) { result = E_FILE_TMP_EXIST; goto done; }

    long long size;
    int src = open_source(url, &size);
    if (src < 0) { result = src; goto done; }
    FILE *out = fopen(tmp, "wb");
    if (out == NULL) { close(src); result = E_FILE_NEW_FAIL; goto done; }

    Display *dpy = XOpenDisplay(NULL);
    Atom atom = dpy ? XInternAtom(dpy, "_SWF_PostMessageAtom", False) : 0;
    long long start = now_ms(), last = 0;
    ssize_t got;
    info->llFileSize = size;
    result = E_SUCCESS;
    while ((got = read_again(src, buffer, sizeof buffer)) != 0) {
        if (task->stop) { result = E_STOP; break; }
        if (got < 0 || fwrite(buffer, 1, (size_t)got, out) != (size_t)got) { result = E_FAIL; break; }
        info->llDownSize += got;
        long long elapsed = now_ms() - start;
        info->dSpeed = elapsed > 0 ? info->llDownSize * 1000.0 / elapsed : 0;
        info->nPer = size > 0 ? (int)(info->llDownSize * 100 / size) : 0;
        long long left = size > 0 && info->dSpeed > 0 ? (long long)((size - info->llDownSize) / info->dSpeed) : 0;
        info->nHour = (int)(left / 3600); info->nMin = (int)(left / 60 % 60); info->nSec = (int)(left % 60);
        if (now_ms() - last >= freq) { post(dpy, atom, hwnd, info); last = now_ms(); }
    }
    close(src);
    fclose(out);
    if (result == E_SUCCESS && size >= 0 && info->llDownSize != size) result = E_FAIL;
    if (result == E_SUCCESS) {
        info->nPer = 100;
        info->nHour = info->nMin = info->nSec = 0;
        post(dpy, atom, hwnd, info);
        if (rename(tmp, path) != 0) result = E_FAIL;
    }
    if (dpy) XCloseDisplay(dpy);
done:
    pthread_mutex_lock(&lock);
    task->running = 0;
    pthread_mutex_unlock(&lock);
    return result;
}
