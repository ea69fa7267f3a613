/*
 * Stand-in for the three Kernel32.dll functions that mdlMain declares (CreateMutex,
 * WaitForSingleObject, ReleaseMutex); Windows' own library cannot be had under Mono.
 * Mono maps Kernel32.dll to this library through the dllmap in the program's App.config.
 *
 * A mutex is named by lpName and shared by every process that uses the same name: between
 * processes through an flock on a file named after it in the temporary folder, between the
 * threads of one process through a condition variable. The thread that holds it may take it
 * again; each ReleaseMutex gives up one level.
 */
#include <fcntl.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <time.h>
#include <unistd.h>

#define WAIT_OBJECT_0 0
#define WAIT_TIMEOUT 0x102
#define INFINITE -1

typedef struct NamedMutex {
    struct NamedMutex *next;
    char *name;
    int fd;
    pthread_mutex_t lock;
    pthread_cond_t freed;
    pthread_t owner;
    int count;
} NamedMutex;

static NamedMutex *mutexes;
static pthread_mutex_t table_lock = PTHREAD_MUTEX_INITIALIZER;

static long long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000LL + ts.tv_nsec / 1000000;
}

int WaitForSingleObject(void *hHandle, int dwMilliseconds)
{
    NamedMutex *m = hHandle;
    long long deadline = now_ms() + dwMilliseconds;

    if (m == NULL)
        return -1;
    pthread_mutex_lock(&m->lock);
    if (m->count > 0 && pthread_equal(m->owner, pthread_self())) {
        m->count++;
        pthread_mutex_unlock(&m->lock);
        return WAIT_OBJECT_0;
    }
    /* Free in this process and not locked by another: taken. Else wait a little and look again. */
    for (;;) {
        struct timespec until;
        if (m->count == 0 && flock(m->fd, LOCK_EX | LOCK_NB) == 0) {
            m->owner = pthread_self();
            m->count = 1;
            pthread_mutex_unlock(&m->lock);
            return WAIT_OBJECT_0;
        }
        if (dwMilliseconds != INFINITE && now_ms() >= deadline) {
            pthread_mutex_unlock(&m->lock);
            return WAIT_TIMEOUT;
        }
        clock_gettime(CLOCK_REALTIME, &until);
        until.tv_nsec += 10 * 1000000L;
        if (until.tv_nsec >= 1000000000L) {
            until.tv_sec++;
            until.tv_nsec -= 1000000000L;
        }
        pthread_cond_timedwait(&m->freed, &m->lock, &until);
    }
}

int ReleaseMutex(void *hHandle)
{
    NamedMutex *m = hHandle;
    int released = 0;

    if (m == NULL)
        return 0;
    pthread_mutex_lock(&m->lock);
    if (m->count > 0 && pthread_equal(m->owner, pthread_self())) {
        released = 1;
        if (--m->count == 0) {
            flock(m->fd, LOCK_UN);
            pthread_cond_broadcast(&m->freed);
        }
    }
    pthread_mutex_unlock(&m->lock);
    return released;
}

void *CreateMutex(void *lpMutexAttributes, int bInitialOwner, const char *lpName)
{
    NamedMutex *m;
    const char *dir = getenv("TMPDIR");
    char *path, *p;

    (void)lpMutexAttributes;
    pthread_mutex_lock(&table_lock);
    for (m = mutexes; m != NULL; m = m->next)
        if (strcmp(m->name, lpName) == 0)
            break;
    if (m == NULL) {
        if (dir == NULL || *dir == '\0')
            dir = "/tmp";
        path = malloc(strlen(dir) + strlen(lpName) + 16);
        sprintf(path, "%s/%s.mutex", dir, lpName);
        for (p = path + strlen(dir) + 1; *p != '\0'; p++)
            if (*p == '/' || *p == '\\')
                *p = '_';
        m = calloc(1, sizeof *m);
        m->fd = open(path, O_RDWR | O_CREAT | O_CLOEXEC, 0666);
        free(path);
        if (m->fd < 0) {
            free(m);
            pthread_mutex_unlock(&table_lock);
            return NULL;
        }
        m->name = strdup(lpName);
        pthread_mutex_init(&m->lock, NULL);
        pthread_cond_init(&m->freed, NULL);
        m->next = mutexes;
        mutexes = m;
    }
    pthread_mutex_unlock(&table_lock);
    if (bInitialOwner)
        WaitForSingleObject(m, INFINITE);
    return m;
}
