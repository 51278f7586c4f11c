/* Stand-in for KERNEL32's GetPrivateProfileStringA and WritePrivateProfileStringA, which Mono
   lacks: "[section] key=value" files as Windows keeps them, read and written through GLib's
   GKeyFile. Paths arrive with backslashes and are turned into '/'. */
#include <glib.h>
#include <string.h>

static GKeyFile *load(const char *file, char **path)
{
    GKeyFile *kf = g_key_file_new();
    *path = g_strdelimit(g_strdup(file), "\\", '/');
    g_key_file_load_from_file(kf, *path, G_KEY_FILE_KEEP_COMMENTS, NULL);
    return kf;
}

/* A missing file, section or key gives the default. Returns the length copied into buf. */
int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf,
                             int size, const char *file)
{
    char *path;
    GKeyFile *kf = load(file, &path);
    char *val = g_key_file_get_value(kf, app, key, NULL);
    const char *s = val ? val : (def ? def : "");
    int n = 0;
    if (size > 0) {
        n = strlen(s);
        if (n > size - 1)
            n = size - 1;
        memcpy(buf, s, n);
        buf[n] = 0;
    }
    g_free(val);
    g_key_file_free(kf);
    g_free(path);
    return n;
}

/* Creates the file, section or key, or replaces the value and keeps the rest; a NULL value
   removes the key, as on Windows. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *val, const char *file)
{
    char *path;
    GKeyFile *kf = load(file, &path);
    if (val)
        g_key_file_set_value(kf, app, key, val);
    else
        g_key_file_remove_key(kf, app, key, NULL);
    int ok = g_key_file_save_to_file(kf, path, NULL);
    g_key_file_free(kf);
    g_free(path);
    return ok;
}
