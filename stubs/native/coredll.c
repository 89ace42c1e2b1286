/* Stand-in for coredll.dll of Windows CE: RegisterWindowMessage, which the program and the
 * scanner stand-ins call, PostMessage, by which native stand-ins (PM_DecodeApi) post to a
 * MessageWindow, and SetLocalTime (clsSQLServer.SetDeviceTime). As on Windows, one name (compared without case) always yields the same
 * message id, and ids are handed out from 0xC000 up. Built by stubs/CipherLab/Reader.vbproj. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <pthread.h>

static char **names;
static unsigned count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static unsigned register_utf8(const char *name)
{
    unsigned i, id = 0;
    if (!name || !*name) return 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < count && !id; i++)
        if (strcasecmp(names[i], name) == 0) id = 0xC000 + i;
    if (!id && count < 0x4000) {
        char **grown = realloc(names, (count + 1) * sizeof *names);
        if (grown) { names = grown; names[count] = strdup(name); id = 0xC000 + count++; }
    }
    pthread_mutex_unlock(&lock);
    return id;
}

/* Mono passes CharSet.Auto and Ansi strings as UTF-8. */
unsigned RegisterWindowMessage(const char *name) { return register_utf8(name); }
unsigned RegisterWindowMessageA(const char *name) { return register_utf8(name); }

/* CharSet.Unicode: UTF-16; message names are ASCII, other characters are kept as '?'. */
unsigned RegisterWindowMessageW(const uint16_t *name)
{
    char buf[256];
    unsigned i;
    if (!name) return 0;
    for (i = 0; name[i] && i < sizeof buf - 1; i++) buf[i] = name[i] < 0x80 ? (char)name[i] : '?';
    buf[i] = 0;
    return register_utf8(buf);
}

/* PostMessage: the MessageWindow stand-in (stubs/Microsoft.WindowsCE.Forms) hands over how to post
 * to its windows with StandInSetPostMessage when its first window opens; until then nothing is posted. */
typedef int32_t (*post_message_fn)(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam);
static post_message_fn post_message;

void StandInSetPostMessage(post_message_fn post) { post_message = post; }

int32_t PostMessageW(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam)
{
    return post_message ? post_message(hwnd, msg, wparam, lparam) : 0;
}

/* SetLocalTime: the device clock. This machine's clock is never changed: the device's time is kept as an
 * offset from it. */
#include <time.h>
typedef struct { uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds; } SYSTEMTIME;
static volatile time_t clock_offset;

int SetLocalTime(const SYSTEMTIME *st)
{
    struct tm t;
    time_t wanted;
    if (!st || st->wMonth < 1 || st->wMonth > 12 || st->wDay < 1 || st->wDay > 31) return 0;
    memset(&t, 0, sizeof t);
    t.tm_year = st->wYear - 1900; t.tm_mon = st->wMonth - 1; t.tm_mday = st->wDay;
    t.tm_hour = st->wHour; t.tm_min = st->wMinute; t.tm_sec = st->wSecond; t.tm_isdst = -1;
    wanted = mktime(&t);
    if (wanted == (time_t)-1) return 0;
    clock_offset = wanted - time(NULL);
    return 1;
}

