/* Stand-in for the two Win32 window calls the editor makes (user32.dll; Mono loads this as
 * libuser32.so from the editor's folder). Windows are a plain registry of files in one folder,
 * $USER32_WINDOWS or /tmp/user32-windows, shared with the tool stand-ins (orc_tools.py):
 * the file named by a window's handle holds its owner's pid on the first line and its title on
 * the second; keys typed into it are appended to HANDLE.keys; closing it removes the file. */
#include <dirent.h>
#include <errno.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define WM_CLOSE 0x10
#define WM_KEYDOWN 0x100

static const char *folder(void) {
    const char *d = getenv("USER32_WINDOWS");
    return d && *d ? d : "/tmp/user32-windows";
}

static int window_file(int hwnd, char *path, size_t n) {
    struct stat st;
    snprintf(path, n, "%s/%d", folder(), hwnd);
    return stat(path, &st) == 0;
}

/* Returns the handle of an open window with that title, the newest where several, or 0. */
int FindWindow(const char *class_name, const char *title) {
    DIR *d = opendir(folder());
    struct dirent *ent;
    int found = 0;
    struct timespec newest = {0, 0};
    (void)class_name;
    if (!d) return 0;
    while ((ent = readdir(d)) != NULL) {
        char path[4096], line[4096];
        char *end;
        long hwnd = strtol(ent->d_name, &end, 10);
        struct stat st;
        FILE *f;
        int pid;
        if (*end || hwnd <= 0) continue;
        snprintf(path, sizeof path, "%s/%s", folder(), ent->d_name);
        if (stat(path, &st) != 0 || !(f = fopen(path, "r"))) continue;
        if (fscanf(f, "%d\n", &pid) == 1 && fgets(line, sizeof line, f)) {
            line[strcspn(line, "\n")] = 0;
            if (kill(pid, 0) != 0 && errno == ESRCH) {
                remove(path); /* its owner has ended */
            } else if (title && strcmp(line, title) == 0 &&
                       (st.st_mtim.tv_sec > newest.tv_sec ||
                        (st.st_mtim.tv_sec == newest.tv_sec && st.st_mtim.tv_nsec >= newest.tv_nsec))) {
                newest = st.st_mtim;
                found = (int)hwnd;
            }
        }
        fclose(f);
    }
    closedir(d);
    return found;
}

/* WM_KEYDOWN types the key into the window (13 ends a line), WM_CLOSE closes it. */
int PostMessage(int hwnd, int msg, int wparam, int lparam) {
    char path[4096];
    (void)lparam;
    if (!window_file(hwnd, path, sizeof path)) return 0;
    if (msg == WM_CLOSE) return remove(path) == 0;
    if (msg == WM_KEYDOWN) {
        FILE *f;
        strncat(path, ".keys", sizeof path - strlen(path) - 1);
        if (!(f = fopen(path, "a"))) return 0;
        fputc(wparam == 13 ? '\n' : wparam, f);
        fclose(f);
    }
    return 1;
}
