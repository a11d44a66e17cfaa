/*
 * Stand-in for the native Windows library pdf2tiff.dll that PdfToTifConverter declares
 * (apOpen, apSetProperty, apConvert, apConvertPage, apClose). Built by the converter's project
 * as converters/libpdf2tiff.so, which Mono reaches for "pdf2tiff.dll". It hands the work on to
 * Ghostscript (gs), and to tiffcp (libtiff-tools) for JPEG compression, which gs can't write.
 * All pages go into one TIFF, <output folder>/<prefix>.tif. Ghostscript has no palette TIFF
 * device: 16 colours give 4 bits per RGB sample, 256 colours stay true colour.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/wait.h>

#define AP_PROP_OUTDIR 1
#define AP_PROP_PREFIX 2
#define AP_PROP_IMAGETYPE 5
#define AP_PROP_BITCOUNT 6
#define AP_PROP_XDPI 7
#define AP_PROP_YDPI 8
#define AP_PROP_COMPRESSION 10
#define AP_PROP_GRAYSCALE 12
#define AP_IMAGE_TIF 7

#define RTN_OK 1
#define ERR_OVER_MAXTHREADS -1
#define ERR_FILE_UNEXIST -2
#define ERR_FILE_DAMAGED -3
#define ERR_INVALID_PAGE -5
#define ERR_CONVERT_FAILURE -8
#define ERR_INVALID_HANDLE -10

#define MAX_DOCS 16

typedef struct {
    int used, pages, xdpi, ydpi, imagetype, bitcount, grayscale, compression;
    char file[4096], password[256], outdir[4096], prefix[1024];
} Doc;

static Doc docs[MAX_DOCS];
/* Compression codes 0-6: none, LZW, JPEG, Packbits, CCITT G4, CCITT G3, RLE. */
static const char *gs_compression[] = {"none", "lzw", "none", "pack", "g4", "g3", "crle"};

/* Runs argv; with out set, its standard output is read into out. Returns the exit status. */
static int run(char *const argv[], char *out, size_t outsize)
{
    int fd[2];
    if (out && pipe(fd) != 0) return -1;
    fflush(NULL);
    pid_t pid = fork();
    if (pid == 0) {
        if (out) { dup2(fd[1], 1); close(fd[0]); close(fd[1]); }
        else freopen("/dev/null", "w", stdout);
        execvp(argv[0], argv);
        _exit(127);
    }
    if (out) {
        size_t n = 0;
        ssize_t r;
        close(fd[1]);
        while (n + 1 < outsize && (r = read(fd[0], out + n, outsize - 1 - n)) > 0) n += r;
        out[n] = 0;
        close(fd[0]);
    }
    int status;
    if (pid < 0 || waitpid(pid, &status, 0) < 0) return -1;
    return WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

static Doc *doc_of(int handle)
{
    if (handle < 1 || handle > MAX_DOCS || !docs[handle - 1].used) return NULL;
    return &docs[handle - 1];
}

int apOpen(const char *fileName, const char *ownerPw, const char *userPw)
{
    char head[5] = {0}, count[4096], fileArg[4200];
    FILE *f = fopen(fileName, "rb");
    if (!f) return ERR_FILE_UNEXIST;
    size_t n = fread(head, 1, 5, f);
    fclose(f);
    if (n < 5 || memcmp(head, "%PDF-", 5) != 0) return ERR_FILE_DAMAGED;
    int h;
    for (h = 0; h < MAX_DOCS && docs[h].used; h++) ;
    if (h == MAX_DOCS) return ERR_OVER_MAXTHREADS;
    Doc *d = &docs[h];
    memset(d, 0, sizeof *d);
    snprintf(d->file, sizeof d->file, "%s", fileName);
    snprintf(d->password, sizeof d->password, "-sPDFPassword=%s", userPw && *userPw ? userPw : ownerPw ? ownerPw : "");
    snprintf(fileArg, sizeof fileArg, "-sFile=%s", fileName);
    char *argv[] = {"gs", "-q", "-dNODISPLAY", "-dNOSAFER", fileArg, d->password, "-c",
                    "File (r) file runpdfbegin pdfpagecount = quit", NULL};
    /* The page count is the last line that gs prints; a file it can't read counts 0 pages. */
    if (run(argv, count, sizeof count) != 0) return ERR_FILE_DAMAGED;
    char *last = strrchr(count, '\n');
    while (last && last > count && last[1] == 0) { *last = 0; last = strrchr(count, '\n'); }
    d->pages = atoi(last ? last + 1 : count);
    if (d->pages < 1) return ERR_FILE_DAMAGED;
    d->used = 1;
    d->xdpi = d->ydpi = 200;
    d->imagetype = AP_IMAGE_TIF;
    d->bitcount = 1;
    d->compression = 4;
    return h + 1;
}

int apSetProperty(int handle, int index, const char *value, int number, int other)
{
    Doc *d = doc_of(handle);
    if (!d) return ERR_INVALID_HANDLE;
    switch (index) {
    case AP_PROP_OUTDIR: snprintf(d->outdir, sizeof d->outdir, "%s", value); break;
    case AP_PROP_PREFIX: snprintf(d->prefix, sizeof d->prefix, "%s", value); break;
    case AP_PROP_IMAGETYPE: d->imagetype = number; break;
    case AP_PROP_BITCOUNT: d->bitcount = number; break;
    case AP_PROP_XDPI: d->xdpi = number; break;
    case AP_PROP_YDPI: d->ydpi = number; break;
    case AP_PROP_COMPRESSION: d->compression = number; break;
    case AP_PROP_GRAYSCALE: d->grayscale = number != 0; break;
    }
    return RTN_OK;
}

/* Renders pages first..last into <outdir>/<prefix>.tif. */
static int convert(Doc *d, int first, int last)
{
    char device[32], compression[32], res[64], firstArg[32], lastArg[32], outArg[8300], out[8200], raw[8200];
    if (d->imagetype != AP_IMAGE_TIF || d->compression < 0 || d->compression > 6) return ERR_CONVERT_FAILURE;
    const char *dev = d->bitcount == 1 ? "tiffg4" : d->grayscale ? "tiffgray" : d->bitcount == 4 ? "tiff12nc" : "tiff24nc";
    int jpeg = d->compression == 2;
    snprintf(out, sizeof out, "%s/%s.tif", d->outdir, d->prefix);
    snprintf(raw, sizeof raw, "%s/%s.raw.tif", d->outdir, d->prefix);
    snprintf(device, sizeof device, "-sDEVICE=%s", dev);
    snprintf(compression, sizeof compression, "-sCompression=%s", gs_compression[d->compression]);
    snprintf(res, sizeof res, "-r%dx%d", d->xdpi, d->ydpi);
    snprintf(firstArg, sizeof firstArg, "-dFirstPage=%d", first);
    snprintf(lastArg, sizeof lastArg, "-dLastPage=%d", last);
    snprintf(outArg, sizeof outArg, "-sOutputFile=%s", jpeg ? raw : out);
    char *gs[] = {"gs", "-q", "-dNOPAUSE", "-dBATCH", "-dSAFER", device, compression, res, firstArg, lastArg,
                  d->password, outArg, d->file, NULL};
    if (run(gs, NULL, 0) != 0) return ERR_CONVERT_FAILURE;
    if (jpeg) {
        char *tiffcp[] = {"tiffcp", "-c", "jpeg", "-r", "16", raw, out, NULL};
        int rc = run(tiffcp, NULL, 0);
        unlink(raw);
        if (rc != 0) return ERR_CONVERT_FAILURE;
    }
    return access(out, F_OK) == 0 ? RTN_OK : ERR_CONVERT_FAILURE;
}

int apConvert(int handle)
{
    Doc *d = doc_of(handle);
    return d ? convert(d, 1, d->pages) : ERR_INVALID_HANDLE;
}

int apConvertPage(int handle, int pageNo)
{
    Doc *d = doc_of(handle);
    if (!d) return ERR_INVALID_HANDLE;
    if (pageNo < 1 || pageNo > d->pages) return ERR_INVALID_PAGE;
    return convert(d, pageNo, pageNo);
}

int apClose(int handle)
{
    Doc *d = doc_of(handle);
    if (!d) return ERR_INVALID_HANDLE;
    d->used = 0;
    return RTN_OK;
}
