/*
 * Stand-in for sense4.dll, the native library of the Sense4 USB licence key (a device). It holds
 * the S4* functions the program calls, and each of them answers that no key is present
 * (S4_NO_LIST), so the licence check fails, the program runs as a demo and every licence gate
 * stays closed. There is no key here and none can be made. Built by gcc as libsense4.so into the
 * program's output folder (Mono loads it for "sense4.dll").
 */
#define S4_NO_LIST 0x12

/* Enumerating finds no key: an empty list. */
int S4Enum(void *ctx, int *size)
{
    (void)ctx;
    if (size) *size = 0;
    return S4_NO_LIST;
}

int S4Open(void *ctx) { (void)ctx; return S4_NO_LIST; }

int S4Close(void *ctx) { (void)ctx; return S4_NO_LIST; }

int S4Control(void *ctx, int code, void *in, int in_len, void *out, int out_len, int *returned)
{
    (void)ctx; (void)code; (void)in; (void)in_len; (void)out; (void)out_len;
    if (returned) *returned = 0;
    return S4_NO_LIST;
}

int S4ChangeDir(void *ctx, void *path) { (void)ctx; (void)path; return S4_NO_LIST; }

int S4VerifyPin(void *ctx, void *pin, int pin_len, int pin_type)
{
    (void)ctx; (void)pin; (void)pin_len; (void)pin_type;
    return S4_NO_LIST;
}

int S4Execute(void *ctx, void *file_id, void *in, int in_len, void *out, int out_len, int *returned)
{
    (void)ctx; (void)file_id; (void)in; (void)in_len; (void)out; (void)out_len;
    if (returned) *returned = 0;
    return S4_NO_LIST;
}
