/* Stand-in for CopyFileEx of the Windows kernel32.dll (not on this machine), built as
 * libkernel32.so beside the program, where Mono finds it for "kernel32.dll". It copies the file
 * (backslashes read as path separators, an existing target overwritten), calls the progress
 * routine after each chunk and stops when it answers cancel (1) or stop (2). Returns 1 on
 * success, 0 on failure. */
#include <stdio.h>
#include <stdint.h>
#include <string.h>
#include <stdlib.h>

typedef int32_t (*progress_routine)(int64_t total, int64_t done, int64_t stream_size, int64_t stream_done,
                                    int32_t stream, int32_t reason, int32_t src, int32_t dst, int32_t data);

static char *path_of(const char *s)
{
    char *p = strdup(s);
    for (char *c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

int32_t CopyFileEx(const char *existing, const char *target, progress_routine progress, int32_t data,
                   int32_t cancel, int32_t flags)
{
    char *src = path_of(existing), *dst = path_of(target);
    FILE *in = fopen(src, "rb"), *out = in ? fopen(dst, "wb") : NULL;
    int32_t ok = in && out;
    if (ok) {
        char buf[65536];
        size_t n;
        int64_t total, done = 0;
        fseek(in, 0, SEEK_END);
        total = ftell(in);
        fseek(in, 0, SEEK_SET);
        int32_t reason = 1; /* CALLBACK_STREAM_SWITCH, then CALLBACK_CHUNK_FINISHED */
        do {
            n = fread(buf, 1, sizeof buf, in);
            if (n > 0 && fwrite(buf, 1, n, out) != n) { ok = 0; break; }
            done += n;
            if (progress && progress(total, done, total, done, 1, reason, 0, 0, data) != 0) { ok = 0; break; }
            reason = 0;
        } while (n == sizeof buf);
    }
    if (in) fclose(in);
    if (out) fclose(out);
    if (!ok && out) remove(dst);
    free(src);
    free(dst);
    return ok;
}

int32_t CopyFileExA(const char *existing, const char *target, progress_routine progress, int32_t data,
                    int32_t cancel, int32_t flags)
{
    return CopyFileEx(existing, target, progress, data, cancel, flags);
}
