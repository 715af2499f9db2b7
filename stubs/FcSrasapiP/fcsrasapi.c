/*
 * Stand-in for FcSrasapiP.dll, the server board's Windows driver library (a device, not to be
 * had here). It holds no board logic: it plays back the state written in a text file so that
 * the status windows can run under Mono.
 *
 * On every call it reads the file that the environment variable FCSRASAPI_STATE names. Each
 * line is an entry point's name, its return code and then the bytes to copy to the caller
 * (for fcsoftrasGetMirrorReconProgressP, the progress byte), as decimal or 0x hex numbers:
 *     fcsoftrasGetMirrorStatusP 0 0xC0 0x20
 *     fcsoftrasGetMirrorReconProgressP 0 45
 * Only the bytes the line gives are copied. With no file, or no line for the call, the call
 * returns 1 (FCSRASAPI_DRVERR). Other lines, such as comments, are passed over.
 * fcsoftrasOpenP and fcsoftrasCloseP also append their own name as a line to the file that
 * FCSRASAPI_LOG names, when that variable is set.
 *
 * Under Mono a byte array passed by reference (C#'s SafeArray ref byte[], VB's ByRef buff() As
 * Byte) arrives as a pointer to the pointer to the array's first byte.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define FCSRASAPI_DRVERR 1
#define MAX_BYTES 64

/* Looks up the line for name; copies its bytes to out (when out is not NULL) and returns its
   return code, or FCSRASAPI_DRVERR when there is no file or no such line. */
static int play_back(const char *name, unsigned char *out)
{
    const char *path = getenv("FCSRASAPI_STATE");
    FILE *f = path ? fopen(path, "r") : NULL;
    char line[1024];
    int rc = FCSRASAPI_DRVERR;

    if (!f)
        return FCSRASAPI_DRVERR;
    while (fgets(line, sizeof line, f)) {
        char *p = line, *end;
        size_t n = strlen(name), i;
        while (*p == ' ' || *p == '\t')
            p++;
        if (strncmp(p, name, n) != 0 || (p[n] != ' ' && p[n] != '\t'))
            continue;
        rc = (int)strtol(p + n, &end, 0);
        for (i = 0; i < MAX_BYTES; i++) {
            long b;
            p = end;
            b = strtol(p, &end, 0);
            if (end == p)
                break;
            if (out)
                out[i] = (unsigned char)b;
        }
        break;
    }
    fclose(f);
    return rc;
}

static void log_call(const char *name)
{
    const char *path = getenv("FCSRASAPI_LOG");
    FILE *f = path ? fopen(path, "a") : NULL;

    if (f) {
        fprintf(f, "%s\n", name);
        fclose(f);
    }
}

int fcsoftrasOpenP(void)
{
    log_call("fcsoftrasOpenP");
    return play_back("fcsoftrasOpenP", NULL);
}

int fcsoftrasCloseP(void)
{
    log_call("fcsoftrasCloseP");
    return play_back("fcsoftrasCloseP", NULL);
}

int fcsoftrasGetMirrorStatusP(unsigned char drive, unsigned char **buff)
{
    (void)drive;
    return play_back("fcsoftrasGetMirrorStatusP", *buff);
}

int fcsoftrasGetMirrorReconProgressP(unsigned char drive, unsigned char *progress)
{
    (void)drive;
    return play_back("fcsoftrasGetMirrorReconProgressP", progress);
}

int fcsoftrasGetTempP(unsigned char **buff)
{
    return play_back("fcsoftrasGetTempP", *buff);
}

int fcsoftrasGetFanP(unsigned char **buff)
{
    return play_back("fcsoftrasGetFanP", *buff);
}

int fcsoftrasGetFanInfP(unsigned char **buff)
{
    return play_back("fcsoftrasGetFanInfP", *buff);
}
