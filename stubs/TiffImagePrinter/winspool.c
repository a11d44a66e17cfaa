/* Stand-in for winspool.drv, the Windows print spooler's API, which can't be had here: the calls the
   program makes, answered from the queue of the TIFF Image Printer stand-in (TiffImagePrinter.vb),
   a folder in the temp folder with one .job file for each job not yet printed. Built into the
   program folder as libwinspool.drv.so, where Mono finds it for DllImport("winspool.drv"). */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

#define ERROR_INSUFFICIENT_BUFFER 122
#define ERROR_INVALID_PRINTER_NAME 1801
#define ERROR_INVALID_HANDLE 6
#define ERROR_INVALID_PARAMETER 87
#define PRINTER_STATUS_PRINTING 0x400

typedef uint32_t DWORD;
typedef struct { void *pDatatype, *pDevMode; DWORD DesiredAccess; } PRINTER_DEFAULTS;
typedef struct {
    char *pServerName, *pPrinterName, *pShareName, *pPortName, *pDriverName, *pComment, *pLocation;
    void *pDevMode;
    char *pSepFile, *pPrintProcessor, *pDatatype, *pParameters;
    void *pSecurityDescriptor;
    DWORD Attributes, Priority, DefaultPriority, StartTime, UntilTime, Status, cJobs, AveragePPM;
} PRINTER_INFO_2;
typedef struct { char *pDocName, *pOutputFile, *pDatatype; } DOC_INFO_1;
typedef struct {
    DWORD JobId;
    char *pPrinterName, *pMachineName, *pUserName, *pDocument, *pNotifyName, *pDatatype, *pPrintProcessor,
         *pParameters, *pDriverName;
    void *pDevMode;
    char *pStatus;
    void *pSecurityDescriptor;
    DWORD Status, Priority, Position, StartTime, UntilTime, TotalPages, Size;
    uint16_t Submitted[8];
    DWORD Time, PagesPrinted;
} JOB_INFO_2;

static const char PrinterName[] = "TIFF Image Printer";
static int Handle;
static FILE *Spool;
static char SpoolPath[4200];

static void QueueFolder(char *folder, size_t size)
{
    const char *temp = getenv("TMPDIR");
    snprintf(folder, size, "%s/%s", temp && *temp ? temp : "/tmp", PrinterName);
}

/* The number of jobs in the printer's queue folder. */
static DWORD QueuedJobs(void)
{
    char folder[4096];
    QueueFolder(folder, sizeof folder);
    DIR *dir = opendir(folder);
    DWORD jobs = 0;
    if (!dir) return 0;
    for (struct dirent *entry; (entry = readdir(dir));) {
        size_t length = strlen(entry->d_name);
        if (length > 4 && strcmp(entry->d_name + length - 4, ".job") == 0) jobs++;
    }
    closedir(dir);
    return jobs;
}

static int Fail(int error)
{
    errno = error;
    return 0;
}

int OpenPrinter(const char *name, void **printer, PRINTER_DEFAULTS *defaults)
{
    (void)defaults;
    if (!name || strcasecmp(name, PrinterName) != 0) return Fail(ERROR_INVALID_PRINTER_NAME);
    *printer = &Handle;
    return 1;
}

int ClosePrinter(void *printer)
{
    return printer == &Handle ? 1 : Fail(ERROR_INVALID_HANDLE);
}

int GetPrinter(void *printer, DWORD level, unsigned char *buffer, DWORD size, DWORD *needed)
{
    if (printer != &Handle) return Fail(ERROR_INVALID_HANDLE);
    *needed = sizeof(PRINTER_INFO_2);
    if (level != 2 || !buffer || size < sizeof(PRINTER_INFO_2)) return Fail(ERROR_INSUFFICIENT_BUFFER);
    PRINTER_INFO_2 info = {0};
    info.cJobs = QueuedJobs();
    info.Status = info.cJobs ? PRINTER_STATUS_PRINTING : 0;
    memcpy(buffer, &info, sizeof info);
    return 1;
}

int EnumJobs(void *printer, DWORD first, DWORD count, DWORD level, unsigned char *buffer, DWORD size,
             DWORD *needed, DWORD *returned)
{
    if (printer != &Handle) return Fail(ERROR_INVALID_HANDLE);
    DWORD jobs = QueuedJobs();
    jobs = first >= jobs ? 0 : jobs - first;
    if (jobs > count) jobs = count;
    *returned = 0;
    *needed = jobs * sizeof(JOB_INFO_2);
    if (level != 2 || (jobs && (!buffer || size < *needed))) return Fail(ERROR_INSUFFICIENT_BUFFER);
    for (DWORD i = 0; i < jobs; i++) {
        JOB_INFO_2 job = {0};
        job.JobId = first + i + 1;
        job.Position = first + i + 1;
        memcpy(buffer + i * sizeof job, &job, sizeof job);
    }
    *returned = jobs;
    return 1;
}

/* A document sent as it is (RAW): it is written to a spool file, and at its end the printer takes
   it as a job (TiffImagePrinter.exe /print, beside this library). */
DWORD StartDocPrinter(void *printer, DWORD level, DOC_INFO_1 *info)
{
    char folder[4096];
    if (printer != &Handle) return Fail(ERROR_INVALID_HANDLE);
    if (level != 1 || Spool) return Fail(ERROR_INVALID_PARAMETER);
    const char *dot = info && info->pDocName ? strrchr(info->pDocName, '.') : NULL;
    QueueFolder(folder, sizeof folder);
    mkdir(folder, 0777);
    snprintf(SpoolPath, sizeof SpoolPath, "%s/%d.spool%s", folder, (int)getpid(), dot && !strpbrk(dot, "/\\") ? dot : "");
    Spool = fopen(SpoolPath, "wb");
    return Spool ? 1 : Fail(errno);
}

int WritePrinter(void *printer, const void *data, DWORD size, DWORD *written)
{
    if (printer != &Handle || !Spool) return Fail(ERROR_INVALID_HANDLE);
    *written = (DWORD)fwrite(data, 1, size, Spool);
    return *written == size ? 1 : Fail(errno);
}

int EndDocPrinter(void *printer)
{
    Dl_info self;
    char program[4096];
    int status = 1;
    pid_t child;
    if (printer != &Handle || !Spool) return Fail(ERROR_INVALID_HANDLE);
    fclose(Spool);
    Spool = NULL;
    dladdr((void *)EndDocPrinter, &self);
    snprintf(program, sizeof program, "%s", self.dli_fname);
    char *slash = strrchr(program, '/');
    snprintf(slash ? slash + 1 : program, sizeof program - (slash ? slash + 1 - program : 0), "TiffImagePrinter.exe");
    char *argv[] = {"mono", program, "/print", (char *)PrinterName, SpoolPath, NULL};
    if (posix_spawnp(&child, "mono", NULL, NULL, argv, environ) == 0) waitpid(child, &status, 0);
    unlink(SpoolPath);
    return status == 0 ? 1 : Fail(ERROR_INVALID_PARAMETER);
}
