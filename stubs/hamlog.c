/* Stand-in for the logging program's Windows DLLs Hamlog50.dll and THW2VBNET.dll (both names
   are mapped to this library). The log database is the text file at the path the program
   passes: UTF-8, one QSO record a line, its 16 fields separated by tabs in field-number order
   (1 call, 2 date yy/mm/dd, 3 time hh:mm with J or U, 4 his, 5 my, 6 frequency, 7 mode, 8 code,
   9 GL, 10 QSL, 11 name, 12 QTH, 13 remarks 1, 14 remarks 2, 15, 16 DX). Record numbers start
   at 1. The call index is the same file's records ordered by call, then record number. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define NF 16
#define NBUF 4

typedef struct { unsigned char lupdt[4]; int Rcount, hsize, recnm, fHdl; unsigned char Temp[260]; } TDBFh;
typedef struct { int p, fHdl; unsigned char Temp[260]; } TIDXh;
typedef struct { char *call; int recno; } Entry;

static char **lines, dbpath[4096];
static int nlines;
static char *field[NBUF][NF + 1];
static Entry *idx;
static int nidx, ipos;
static char key[256];

/* Reads the records of the file at path (backslashes turned into '/') into *out. */
static int load(const char *path, char ***out, char *unix_path)
{
    char p[4096], line[65536];
    int n = 0, cap = 0;
    snprintf(p, sizeof p, "%s", path);
    for (char *c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    if (unix_path)
        strcpy(unix_path, p);
    *out = NULL;
    FILE *f = fopen(p, "r");
    if (!f)
        return 0;
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        if (!*line)
            continue;
        if (n == cap)
            *out = realloc(*out, (cap = cap * 2 + 64) * sizeof **out);
        (*out)[n++] = strdup(line);
    }
    fclose(f);
    return n;
}

static void free_lines(char **l, int n)
{
    for (int i = 0; i < n; i++)
        free(l[i]);
    free(l);
}

static void set_field(int h, int i, const char *s)
{
    free(field[h][i]);
    field[h][i] = strdup(s);
}

int SetDbsShare(int i) { return 1; }

int dbf_open(const char *s, TDBFh *d)
{
    char **l;
    d->Rcount = load(s, &l, NULL);
    free_lines(l, d->Rcount);
    return 0;
}

int dbf_rcount(TDBFh *d) { return d->Rcount; }
void dbf_close(TDBFh *d) {}

int InitHamlogDLL(void) { return 1; }
void DoneHamlogDLL(void) {}

int HamlogOpen(int handle, const char *f, int v)
{
    free_lines(lines, nlines);
    nlines = load(f, &lines, dbpath);
    return 0;
}

void HamlogClose(int handle, int i)
{
    free_lines(lines, nlines);
    lines = NULL;
    nlines = 0;
}

/* Loads record n into buffer handle. */
int THW_read(int handle, int n, int i)
{
    if (n < 1 || n > nlines || handle < 0 || handle >= NBUF)
        return -1;
    char *s = lines[n - 1];
    for (int k = 1; k <= NF; k++) {
        size_t len = strcspn(s, "\t");
        char c = s[len];
        s[len] = 0;
        set_field(handle, k, s);
        s[len] = c;
        s += c ? len + 1 : len;
    }
    return 0;
}

int THWVB_ReadBuffer(char *s, int buffersize, int handle, int index)
{
    const char *v = (index >= 1 && index <= NF && field[handle][index]) ? field[handle][index] : "";
    int n = strlen(v);
    if (n > buffersize - 1)
        n = buffersize - 1;
    memcpy(s, v, n);
    s[n] = 0;
    return n;
}

int THWVB_SetBuffer(int handle, const char *s, short i)
{
    if (i < 1 || i > NF)
        return -1;
    set_field(handle, i, s ? s : "");
    return 0;
}

int THWVB_CopyBuffer(int dst, int src)
{
    for (int k = 1; k <= NF; k++)
        set_field(dst, k, field[src][k] ? field[src][k] : "");
    return 0;
}

/* Writes buffer h_new back into the file as record r. */
int THW_update(int h_new, int h_old, int r, int p, int *m)
{
    if (r < 1 || r > nlines)
        return -1;
    size_t len = 0;
    for (int k = 1; k <= NF; k++)
        len += strlen(field[h_new][k] ? field[h_new][k] : "") + 1;
    char *s = calloc(len + 1, 1);
    for (int k = 1; k <= NF; k++) {
        strcat(s, field[h_new][k] ? field[h_new][k] : "");
        if (k < NF)
            strcat(s, "\t");
    }
    free(lines[r - 1]);
    lines[r - 1] = s;
    FILE *f = fopen(dbpath, "w");
    if (!f)
        return -1;
    for (int i = 0; i < nlines; i++)
        fprintf(f, "%s\n", lines[i]);
    fclose(f);
    return 0;
}

static int by_call(const void *a, const void *b)
{
    const Entry *x = a, *y = b;
    int c = strcmp(x->call, y->call);
    return c ? c : x->recno - y->recno;
}

/* Opens the call index of the database whose path is s with the extension .hdb. */
int idx_open(const char *s, TIDXh *p)
{
    char path[4096], **l;
    snprintf(path, sizeof path - 4, "%s", s);
    char *dot = strrchr(path, '.');
    strcpy(dot ? dot : path + strlen(path), ".hdb");
    nidx = load(path, &l, NULL);
    idx = calloc(nidx + 1, sizeof *idx);
    for (int i = 0; i < nidx; i++) {
        idx[i].call = strndup(l[i], strcspn(l[i], "\t"));
        idx[i].recno = i + 1;
    }
    free_lines(l, nidx);
    qsort(idx, nidx, sizeof *idx, by_call);
    ipos = nidx;
    return 0;
}

/* The record number of the first entry with that call, else 0. */
int idx_search(TIDXh *p, const char *s, int l)
{
    snprintf(key, sizeof key, "%s", s);
    for (ipos = 0; ipos < nidx; ipos++)
        if (strcmp(idx[ipos].call, s) == 0)
            return idx[ipos].recno;
    return 0;
}

/* The record number of the next entry in index order with the searched call, 0 past the last. */
int idx_next(TIDXh *p)
{
    if (ipos < nidx)
        ipos++;
    if (ipos < nidx && strcmp(idx[ipos].call, key) == 0)
        return idx[ipos].recno;
    ipos = nidx;
    return 0;
}

void idx_close(TIDXh *p)
{
    for (int i = 0; i < nidx; i++)
        free(idx[i].call);
    free(idx);
    idx = NULL;
    nidx = 0;
}
