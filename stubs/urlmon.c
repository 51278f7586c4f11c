/* Stand-in for urlmon.dll's URLDownloadToFile: fetches the URL into the file through libcurl.
   When the environment variable LOTW2THW_LOTW_URL is set, its value takes the place of
   "https://lotw.arrl.org" in the URL. Returns 0 on success and 1 otherwise. */
#include <curl/curl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

int URLDownloadToFile(int caller, const char *url, const char *file, int reserved, int cb)
{
    const char *lotw = "https://lotw.arrl.org", *env = getenv("LOTW2THW_LOTW_URL");
    char u[4096], path[4096];
    if (env && strncmp(url, lotw, strlen(lotw)) == 0)
        snprintf(u, sizeof u, "%s%s", env, url + strlen(lotw));
    else
        snprintf(u, sizeof u, "%s", url);
    snprintf(path, sizeof path, "%s", file);
    for (char *c = path; *c; c++)
        if (*c == '\\')
            *c = '/';

    FILE *f = fopen(path, "wb");
    if (!f)
        return 1;
    CURL *curl = curl_easy_init();
    curl_easy_setopt(curl, CURLOPT_URL, u);
    curl_easy_setopt(curl, CURLOPT_WRITEDATA, f);
    curl_easy_setopt(curl, CURLOPT_FAILONERROR, 1L);
    curl_easy_setopt(curl, CURLOPT_FOLLOWLOCATION, 1L);
    CURLcode rc = curl_easy_perform(curl);
    curl_easy_cleanup(curl);
    fclose(f);
    if (rc != CURLE_OK)
        remove(path);
    return rc == CURLE_OK ? 0 : 1;
}
