/* Stand-in for PM_DecodeApi.dll, the Point Mobile scan engine that 001_DecodeApinet P/Invokes.
 * It keeps the settings: a value written with DecodeApiSet (number and buffer) or a symbology
 * property is read back by DecodeApiGet and the sym-prop getters. It has no scan engine, so it
 * never posts a decode message and reports no module type and no image.
 * Built by stubs/CipherLab/Reader.vbproj. Calls return 1 (TRUE) for success, as the wrapper expects. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <pthread.h>

typedef struct { uint32_t key, number, size; void *data; } setting;
static setting *table;
static unsigned count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

#define SYMPROP_KEY(sym, prop) (0x80000000u | ((sym) << 16) | ((prop) & 0xffffu))

static setting *find(uint32_t key, int create)
{
    unsigned i;
    for (i = 0; i < count; i++) if (table[i].key == key) return &table[i];
    if (!create) return NULL;
    setting *grown = realloc(table, (count + 1) * sizeof *table);
    if (!grown) return NULL;
    table = grown;
    memset(&table[count], 0, sizeof *table);
    table[count].key = key;
    return &table[count++];
}

static uint32_t put(uint32_t key, const void *buf, uint32_t size, uint32_t number)
{
    pthread_mutex_lock(&lock);
    setting *s = find(key, 1);
    if (s) {
        s->number = number;
        if (buf && size) {
            void *copy = realloc(s->data, size);
            if (copy) { memcpy(copy, buf, size); s->data = copy; s->size = size; }
        }
    }
    pthread_mutex_unlock(&lock);
    return s != NULL;
}

static uint32_t get(uint32_t key, void *buf, uint32_t size, uint32_t *number)
{
    pthread_mutex_lock(&lock);
    setting *s = find(key, 0);
    if (number) *number = s ? s->number : 0;
    if (buf && size) {
        uint32_t n = s && s->size < size ? s->size : (s ? size : 0);
        if (n) memcpy(buf, s->data, n);
        memset((char *)buf + n, 0, size - n);
    }
    pthread_mutex_unlock(&lock);
    return 1;
}

int32_t DecodeApiInit(void) { return 1; }
int32_t DecodeApiDeinit(void) { return 1; }

uint32_t DecodeApiSet(uint32_t index, void *buf, uint32_t size, uint32_t number)
{ return put(index, buf, size, number); }

uint32_t DecodeApiGet(uint32_t index, void *buf, uint32_t size, uint32_t number, uint32_t *pnumber)
{ (void)number; return get(index, buf, size, pnumber); }

uint32_t aDecodeSetSymProp(uint32_t sym, uint32_t prop, void *p, uint32_t n)
{ return put(SYMPROP_KEY(sym, prop), p, p ? 260 * 2 : 0, n); }

uint32_t aDecodeGetSymProp(uint32_t sym, uint32_t prop, void *p, uint32_t n, uint32_t *pn)
{ (void)n; return get(SYMPROP_KEY(sym, prop), p, p ? 260 * 2 : 0, pn); }

/* SYM_PROP: index (symbol << 8 | property), 260 UTF-16 characters, number. */
typedef struct { uint32_t index; uint16_t text[260]; uint32_t number; } sym_prop;

uint32_t aDecodeSetSymProps(sym_prop *t, int32_t n, uint32_t keep_going)
{
    int32_t i;
    for (i = 0; i < n; i++)
        if (!put(SYMPROP_KEY(t[i].index >> 8 & 0xff, t[i].index & 0xff), t[i].text, sizeof t[i].text, t[i].number)
            && !keep_going) return 0;
    return 1;
}

uint32_t aDecodeGetSymProps(sym_prop *t, int32_t n, uint32_t keep_going)
{
    int32_t i;
    (void)keep_going;
    for (i = 0; i < n; i++)
        get(SYMPROP_KEY(t[i].index >> 8 & 0xff, t[i].index & 0xff), t[i].text, sizeof t[i].text, &t[i].number);
    return 1;
}

/* No image is ever captured, so there is no bitmap to create or destroy. */
void *aDecodeImageCreateDib(void *bmp, int32_t w, int32_t h) { (void)bmp; (void)w; (void)h; return NULL; }
uint32_t aDecodeImageDestroyDib(uint32_t index, void *p1, void *p2, uint32_t n, uint32_t *pn)
{ (void)index; (void)p1; (void)p2; (void)n; if (pn) *pn = 0; return 1; }
