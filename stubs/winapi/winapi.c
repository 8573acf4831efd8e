/*
 * Stand-in for the Windows DLLs that the project declares and that Linux lacks: urlmon
 * (URLDownloadToFileA), gdi32 (GetPixel, DeleteObject) and user32 (GetIconInfo,
 * CreateIconIndirect, DestroyIcon).
 * Mono sends those calls here through the <dllmap> entries of each assembly's .dll.config.
 * URLDownloadToFileA does the real download by handing on to libcurl. Reading the screen is a
 * renderer's work and making cursors the window system's, so the others are plain
 * stand-ins that let the project's code run.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <curl/curl.h>

/* Downloads url to file ("\" in file is a separator, as on Windows). libcurl reads the usual
   http_proxy setting. Answers 0 when the file is written, non-zero otherwise (an HTTP error
   included), and then leaves no file behind. */
int URLDownloadToFileA(int caller, const char *url, const char *file, int reserved, int callback)
{
    char *path = strdup(file);
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    int result = 1;
    FILE *out = fopen(path, "wb");
    CURL *curl = curl_easy_init();
    if (out && curl) {
        curl_easy_setopt(curl, CURLOPT_URL, url);
        curl_easy_setopt(curl, CURLOPT_WRITEDATA, out);
        curl_easy_setopt(curl, CURLOPT_FAILONERROR, 1L);
        curl_easy_setopt(curl, CURLOPT_FOLLOWLOCATION, 1L);
        result = curl_easy_perform(curl) == CURLE_OK ? 0 : 1;
    }
    if (curl)
        curl_easy_cleanup(curl);
    if (out) {
        fclose(out);
        if (result != 0)
            remove(path);
    }
    free(path);
    return result;
}

/* No pixel can be read here: answers as Windows does for such a pixel, CLR_INVALID. */
unsigned int GetPixel(int hdc, int x, int y)
{
    return 0xFFFFFFFF;
}

typedef struct {
    int fIcon;
    int xHotspot;
    int yHotspot;
    void *hbmMask;
    void *hbmColor;
} ICONINFO;

/* Hands the icon's own handle back as both of its bitmaps. */
int GetIconInfo(void *icon, ICONINFO *info)
{
    info->fIcon = 1;
    info->xHotspot = 0;
    info->yHotspot = 0;
    info->hbmMask = icon;
    info->hbmColor = icon;
    return 1;
}

/* Gives back the handle that the bitmaps carry, which Mono's Cursor takes. */
void *CreateIconIndirect(ICONINFO *info)
{
    return info->hbmColor;
}

/* The bitmaps above are the icon itself, and the cursor now holds it: nothing is freed. */
int DestroyIcon(void *icon)
{
    return 1;
}

int DeleteObject(void *object)
{
    return 1;
}
