/* Stand-in for PM_DecodeApi.dll, the Point Mobile scan engine that 001_DecodeApinet P/Invokes.
 * It keeps the settings: a value written with DecodeApiSet (number and buffer) or a symbology
 * property is read back by DecodeApiGet and the sym-prop getters. It reports an SE955 scan module
 * and captures no image. Each barcode read (a line of standard input, or StandInScanInput.Submit)
 * is kept as the decode result and announced with WM_DECODE_DONE, posted to the result-target
 * window with coredll's PostMessage (stubs/native/coredll.c). The barcodes come through that
 * window: whenever the result target or decoding is set, the window is sent the registered message
 * "StandInScanInput" (WParam: decoding on; LParam: the function each barcode is handed to), which
 * the MessageWindow stand-in (stubs/Microsoft.WindowsCE.Forms) answers with the scanner's input.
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

#define INFO_MODULE_TYPE 0x00020001u
#define CONFIG_DECODE_ENABLE 0x00030003u
#define CONFIG_RESULT_TARGET 0x00030004u
#define CONFIG_RESULT 0x00030007u
#define MODULE_SE955 7
#define WM_DECODE_DONE (0x400 + 0x7777)

unsigned RegisterWindowMessage(const char *name);
int32_t PostMessageW(intptr_t hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam);

/* DECODE_RESULT as the wrapper marshals it under Mono, where its characters are single bytes. */
typedef struct {
    char value[260], sym_name[260], sym_id; uint32_t sym_type; char letter, modifier;
    uint32_t length; char value_ex[3900]; uint32_t millis;
} decode_result;

static uint32_t number_of(uint32_t key)
{
    uint32_t n;
    get(key, NULL, 0, &n);
    return n;
}

static void decode(const char *barcode)
{
    decode_result r;
    memset(&r, 0, sizeof r);
    strncpy(r.value, barcode, sizeof r.value - 1);
    strncpy(r.value_ex, barcode, sizeof r.value_ex - 1);
    r.length = strlen(r.value_ex);
    put(CONFIG_RESULT, &r, sizeof r, r.length);
    PostMessageW(number_of(CONFIG_RESULT_TARGET), WM_DECODE_DONE, 0, 0);
}

int32_t DecodeApiInit(void) { return put(INFO_MODULE_TYPE, NULL, 0, MODULE_SE955); }
int32_t DecodeApiDeinit(void) { return 1; }

uint32_t DecodeApiSet(uint32_t index, void *buf, uint32_t size, uint32_t number)
{
    uint32_t ok = put(index, buf, size, number);
    if (index == CONFIG_RESULT_TARGET || index == CONFIG_DECODE_ENABLE)
        PostMessageW(number_of(CONFIG_RESULT_TARGET), RegisterWindowMessage("StandInScanInput"),
                     number_of(CONFIG_DECODE_ENABLE) != 0, (intptr_t)decode);
    return ok;
}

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
