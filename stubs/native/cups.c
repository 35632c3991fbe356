/*
 * Stand-in for the print system Mono's System.Drawing.Printing asks about printers on Linux (CUPS,
 * libcups.so.2), so that the label printers the winspool stand-in (winapi.c) prints to are also
 * installed printers there: the program reads TPS1's resolution through PrintDocument
 * (TPSUTIL.GetLabelSplitParameters) before it sends a label.
 *
 * Installed printers: the names in the environment variable EVVIVIK_PRINTERS (comma-separated),
 * or TPS1 and BELLENO1, the two label printers the program prints to; none when
 * EVVIVIK_PRINTER_DIR is unset or not a folder, as for winspool. Each is a 203 dpi EPL2 label
 * printer for 4 x 1 inch labels (800 x 200 dots, the program's q800/Q200), which its PPD
 * description below gives.
 *
 * Only the entry points System.Drawing calls to list printers and read their settings:
 * cupsGetDefault, cupsGetDests, cupsFreeDests, cupsGetPPD, ppdOpenFile, ppdFindOption, ppdClose.
 * The structures follow the field order System.Drawing reads them in (cups_dest_t,
 * cups_option_t, ppd_file_t up to its sizes, ppd_option_t, ppd_choice_t, ppd_size_t).
 *
 * System.Drawing loads "libcups.so.2" by that name; libwinapi.so, which the program loads at its
 * start (kernel32's ini calls), names this library as a dependency found beside it ($ORIGIN), so
 * the name is already taken by this library when System.Drawing asks for it.
 */
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

#define EXPORT __attribute__((visibility("default")))

typedef struct { char *name, *value; } cups_option_t;
typedef struct { char *name, *instance; int is_default, num_options; cups_option_t *options; } cups_dest_t;

typedef struct ppd_option_s ppd_option_t;
typedef struct { char marked; char choice[41]; char text[81]; char *code; ppd_option_t *option; } ppd_choice_t;
struct ppd_option_s {
    char conflicted; char keyword[41]; char defchoice[41]; char text[81];
    int ui, section; float order; int num_choices; ppd_choice_t *choices;
};
typedef struct { int marked; char name[42]; float width, length, left, bottom, right, top; } ppd_size_t;
typedef struct {
    int language_level, color_device, variable_sizes, accurate_screens, contone_only, landscape,
        model_number, manual_copies, throughput, colorspace;
    char *patches;
    int num_emulations;
    void *emulations;
    char *jcl_begin, *jcl_ps, *jcl_end, *lang_encoding, *lang_version, *modelname, *ttrasterizer,
        *manufacturer, *product, *nickname, *shortnickname;
    int num_groups;
    void *groups;
    int num_sizes;
    ppd_size_t *sizes;
    /* The stand-in's own: the options ppdFindOption looks in. */
    int num_options;
    ppd_option_t *options;
} ppd_file_t;

/* The label printer's description: option keyword, default choice, choices (name/text pairs). */
static const char *const model_options[][6] = {
    { "PageSize", "w288h72", "w288h72", "4.00x1.00\"", NULL, NULL },
    { "InputSlot", "Auto", "Auto", "Auto", NULL, NULL },
    { "Resolution", "203dpi", "203dpi", "203 dpi", NULL, NULL },
};
#define MODEL_OPTIONS (sizeof(model_options) / sizeof(model_options[0]))

/* Installed printer names, in order, as a NULL-ended list (freed by the caller with free_names). */
static char **installed(void)
{
    const char *dir = getenv("EVVIVIK_PRINTER_DIR"), *list = getenv("EVVIVIK_PRINTERS");
    struct stat st;
    char **names = calloc(1, sizeof(char *)), *copy, *tok, *save = NULL;
    size_t n = 0;
    if (!dir || stat(dir, &st) != 0 || !S_ISDIR(st.st_mode)) return names;
    copy = strdup(list && *list ? list : "TPS1,BELLENO1");
    for (tok = strtok_r(copy, ",", &save); tok; tok = strtok_r(NULL, ",", &save)) {
        while (*tok == ' ') tok++;
        if (!*tok) continue;
        names = realloc(names, (n + 2) * sizeof(char *));
        names[n++] = strdup(tok);
        names[n] = NULL;
    }
    free(copy);
    return names;
}

static void free_names(char **names)
{
    char **p;
    for (p = names; *p; p++) free(*p);
    free(names);
}

static int is_installed(const char *name)
{
    char **names = installed(), **p;
    int found = 0;
    for (p = names; name && *p && !found; p++) found = strcasecmp(*p, name) == 0;
    free_names(names);
    return found;
}

/* No default printer is set. */
EXPORT const char *cupsGetDefault(void)
{
    return NULL;
}

EXPORT int cupsGetDests(cups_dest_t **dests)
{
    char **names = installed();
    int n = 0, i;
    while (names[n]) n++;
    *dests = n ? calloc(n, sizeof(cups_dest_t)) : NULL;
    for (i = 0; i < n; i++) {
        (*dests)[i].name = names[i];
        (*dests)[i].num_options = 1;
        (*dests)[i].options = calloc(1, sizeof(cups_option_t));
        (*dests)[i].options[0].name = strdup("printer-state");
        (*dests)[i].options[0].value = strdup("3"); /* idle */
    }
    free(names); /* the names now belong to the dests */
    return n;
}

EXPORT void cupsFreeDests(int num_dests, cups_dest_t *dests)
{
    int i, j;
    for (i = 0; i < num_dests; i++) {
        for (j = 0; j < dests[i].num_options; j++) {
            free(dests[i].options[j].name);
            free(dests[i].options[j].value);
        }
        free(dests[i].options);
        free(dests[i].name);
        free(dests[i].instance);
    }
    free(dests);
}

/* The PPD "file" of an installed printer: a name ppdOpenFile knows, "<printer>.ppd". Like
 * libcups, the string stays valid until the next call. */
EXPORT const char *cupsGetPPD(const char *printer)
{
    static __thread char path[300];
    if (!is_installed(printer) || strlen(printer) > sizeof(path) - 5) return NULL;
    strcpy(path, printer);
    strcat(path, ".ppd");
    return path;
}

static void copy_text(char *dst, size_t size, const char *src)
{
    strncpy(dst, src, size - 1);
    dst[size - 1] = 0;
}

EXPORT ppd_file_t *ppdOpenFile(const char *filename)
{
    ppd_file_t *ppd;
    size_t len = filename ? strlen(filename) : 0, i, c;
    char *printer;
    int ok;
    if (len < 5 || strcmp(filename + len - 4, ".ppd") != 0) return NULL;
    printer = strndup(filename, len - 4);
    ok = is_installed(printer);
    free(printer);
    if (!ok) return NULL;

    ppd = calloc(1, sizeof(ppd_file_t));
    ppd->language_level = 1;
    ppd->num_sizes = 1;
    ppd->sizes = calloc(1, sizeof(ppd_size_t));
    copy_text(ppd->sizes[0].name, sizeof(ppd->sizes[0].name), "w288h72");
    ppd->sizes[0].width = ppd->sizes[0].right = 288; /* points: 4 in */
    ppd->sizes[0].length = ppd->sizes[0].top = 72;  /* 1 in */
    ppd->num_options = (int)MODEL_OPTIONS;
    ppd->options = calloc(MODEL_OPTIONS, sizeof(ppd_option_t));
    for (i = 0; i < MODEL_OPTIONS; i++) {
        ppd_option_t *o = &ppd->options[i];
        copy_text(o->keyword, sizeof(o->keyword), model_options[i][0]);
        copy_text(o->defchoice, sizeof(o->defchoice), model_options[i][1]);
        copy_text(o->text, sizeof(o->text), model_options[i][0]);
        for (c = 2; c < 6 && model_options[i][c]; c += 2) o->num_choices++;
        o->choices = calloc(o->num_choices, sizeof(ppd_choice_t));
        for (c = 0; c < (size_t)o->num_choices; c++) {
            copy_text(o->choices[c].choice, sizeof(o->choices[c].choice), model_options[i][2 + 2 * c]);
            copy_text(o->choices[c].text, sizeof(o->choices[c].text), model_options[i][3 + 2 * c]);
            o->choices[c].marked = strcmp(o->choices[c].choice, o->defchoice) == 0;
            o->choices[c].option = o;
        }
    }
    return ppd;
}

EXPORT ppd_option_t *ppdFindOption(ppd_file_t *ppd, const char *keyword)
{
    int i;
    if (!ppd || !keyword) return NULL;
    for (i = 0; i < ppd->num_options; i++)
        if (strcasecmp(ppd->options[i].keyword, keyword) == 0) return &ppd->options[i];
    return NULL;
}

EXPORT void ppdClose(ppd_file_t *ppd)
{
    int i;
    if (!ppd) return;
    for (i = 0; i < ppd->num_options; i++) free(ppd->options[i].choices);
    free(ppd->options);
    free(ppd->sizes);
    free(ppd);
}
