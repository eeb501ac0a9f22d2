/*
 * Stand-in for the check reader's Windows driver, MTXMLMCR.dll, and for the devices behind it.
 * It is not the maker's driver: it is written from the calls that Form1 makes, so that the
 * program runs on a machine without a reader. Mono loads it as libMTXMLMCR.so for
 * Lib "MTXMLMCR.dll" when its folder is on LD_LIBRARY_PATH.
 *
 * Devices: each subfolder of the folder named by MTMICR_DEVICES is a device, named by the
 * subfolder. Its subfolders AutoFeeder, ManualFeeder, IDFeeder and MSR are its feeders. A
 * document is a NAME.txt in a feeder, with its images beside it as NAME_FRONT.* and NAME_BACK.*.
 * For a check, the first line of NAME.txt is the MICR line (T transit, U on-us, A amount,
 * D dash); for a card in MSR, lines 1 to 5 are the three tracks, MPData and MPStatus.
 * Documents are taken in name order, and one that has been read is not offered again while the
 * program runs; no file is changed.
 *
 * Option and report text: "[Section]" lines, each followed by its "Key=Value" lines, CRLF line
 * ends. Every size argument is the room in the caller's buffer, the terminating NUL included.
 */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>

/* Results: 0 is success, and each other code tells one fault. */
#define MT_OK 0
#define MT_NO_SUCH_DEVICE 1   /* the name is not a device in MTMICR_DEVICES */
#define MT_NOT_OPEN 2         /* the device is not open */
#define MT_NO_ROOM 3          /* the text does not fit the caller's size */
#define MT_NOT_FOUND 4        /* the section or the key is missing */
#define MT_BAD_URL 5          /* no image has this URL */
#define MT_NO_MORE_DEVICES 6  /* past the last device */
#define MT_BAD_DOCFEED 7      /* ProcessOptions DocFeed is missing or unknown */
#define MT_UNKNOWN_COMMAND 8  /* SendCommand does not know the command */
/* ReturnCode in a report's CommandStatus section. */
#define MT_NO_DOCUMENT 9      /* no document came into the feeder in time */

#define NAME_ROOM 256
#define PATH_ROOM 1024
#define REPORT_ROOM 65536

static char open_devices[64][NAME_ROOM];
static int open_count;
static char **read_documents;
static int read_count;
static struct image { char device[NAME_ROOM]; char url[PATH_ROOM]; char path[PATH_ROOM]; } *images;
static int image_count;
static int feed_timeout;

int MTMICRSetIndexValue(char *text, const char *section, const char *key, int index, const char *value, int *textSize);

static int compare_names(const void *a, const void *b)
{
    return strcmp(*(char *const *)a, *(char *const *)b);
}

/* Lists the entries of a folder in name order: subfolders, or files ending in suffix. */
static int list_folder(const char *folder, const char *suffix, char ***names)
{
    DIR *dir = opendir(folder);
    struct dirent *entry;
    struct stat info;
    char path[PATH_ROOM];
    int count = 0;
    *names = NULL;
    if (dir == NULL)
        return 0;
    while ((entry = readdir(dir)) != NULL) {
        size_t length = strlen(entry->d_name);
        if (entry->d_name[0] == '.')
            continue;
        snprintf(path, sizeof path, "%s/%s", folder, entry->d_name);
        if (stat(path, &info) != 0)
            continue;
        if (suffix == NULL ? !S_ISDIR(info.st_mode)
                           : !S_ISREG(info.st_mode) || length <= strlen(suffix)
                                 || strcmp(entry->d_name + length - strlen(suffix), suffix) != 0)
            continue;
        *names = realloc(*names, (count + 1) * sizeof **names);
        (*names)[count++] = strdup(entry->d_name);
    }
    closedir(dir);
    qsort(*names, count, sizeof **names, compare_names);
    return count;
}

static void free_names(char **names, int count)
{
    while (count > 0)
        free(names[--count]);
    free(names);
}

static int is_listed(const char *device)
{
    char **names;
    int count = list_folder(getenv("MTMICR_DEVICES") ? getenv("MTMICR_DEVICES") : "", NULL, &names);
    int found = 0;
    for (int i = 0; i < count; i++)
        found |= strcmp(names[i], device) == 0;
    free_names(names, count);
    return found;
}

static int open_index(const char *device)
{
    for (int i = 0; i < open_count; i++)
        if (strcmp(open_devices[i], device) == 0)
            return i;
    return -1;
}

static void feeder_folder(const char *device, const char *feeder, char *folder)
{
    snprintf(folder, PATH_ROOM, "%s/%s/%s", getenv("MTMICR_DEVICES"), device, feeder);
}

static int was_read(const char *path)
{
    for (int i = 0; i < read_count; i++)
        if (strcmp(read_documents[i], path) == 0)
            return 1;
    return 0;
}

/* Finds the first unread document of a feeder and writes its NAME; returns 0 when there is none. */
static int next_document(const char *device, const char *feeder, char *name)
{
    char folder[PATH_ROOM], path[PATH_ROOM], **names;
    int count, found = 0;
    feeder_folder(device, feeder, folder);
    count = list_folder(folder, ".txt", &names);
    for (int i = 0; i < count && !found; i++) {
        snprintf(path, sizeof path, "%s/%s", folder, names[i]);
        if (!was_read(path)) {
            snprintf(name, NAME_ROOM, "%.*s", (int)(strlen(names[i]) - 4), names[i]);
            found = 1;
        }
    }
    free_names(names, count);
    return found;
}

/* Finds the line "Key=Value" of a section; sets *value and *length to the value. */
static int find_value(const char *text, const char *section, const char *key, const char **value, size_t *length)
{
    int inside = 0;
    size_t key_length = strlen(key);
    for (const char *line = text; *line != '\0';) {
        size_t line_length = strcspn(line, "\r\n");
        if (line[0] == '[')
            inside = line_length == strlen(section) + 2 && strncmp(line + 1, section, strlen(section)) == 0
                     && line[line_length - 1] == ']';
        else if (inside && line_length > key_length && strncmp(line, key, key_length) == 0 && line[key_length] == '=') {
            *value = line + key_length + 1;
            *length = line_length - key_length - 1;
            return 1;
        }
        line += line_length;
        line += strspn(line, "\r\n");
    }
    return 0;
}

/* Copies text into a caller's buffer of size bytes when it fits. */
static int copy_out(const char *text, size_t length, char *buffer, int size)
{
    if (length + 1 > (size_t)size)
        return MT_NO_ROOM;
    memcpy(buffer, text, length);
    buffer[length] = '\0';
    return MT_OK;
}

/* Adds or replaces a key of a section, adding the section at the end when it is missing. */
static int set_value(char *text, const char *section, const char *key, const char *value, int size)
{
    const char *old;
    size_t old_length, length = strlen(text);
    char *result = malloc(length + strlen(section) + strlen(key) + strlen(value) + 16);
    int code;
    if (find_value(text, section, key, &old, &old_length)) {
        sprintf(result, "%.*s%s%s", (int)(old - text), text, value, old + old_length);
    } else {
        char header[NAME_ROOM + 8];
        const char *end;
        snprintf(header, sizeof header, "[%s]\r\n", section);
        end = strstr(text, header);
        if (end == NULL) {
            sprintf(result, "%s%s%s=%s\r\n", text, header, key, value);
        } else {
            const char *next = strstr(end + strlen(header), "\r\n[");
            end = next == NULL ? text + length : next + 2;
            sprintf(result, "%.*s%s=%s\r\n%s", (int)(end - text), text, key, value, end);
        }
    }
    code = copy_out(result, strlen(result), text, size);
    free(result);
    return code;
}

static void device_status(const char *device, char *status)
{
    static const char *feeders[] = {"AutoFeeder", "ManualFeeder", "IDFeeder"};
    char name[NAME_ROOM];
    const char *state = next_document(device, "AutoFeeder", name) ? "CHECKREADY"
                        : next_document(device, "MSR", name)      ? "MSRREADY"
                                                                  : "ONLINE";
    status[0] = '\0';
    set_value(status, "DeviceStatus", "State", state, REPORT_ROOM);
    for (int i = 0; i < 3; i++)
        set_value(status, "DeviceStatus", feeders[i], next_document(device, feeders[i], name) ? "DOCPRESENT" : "EMPTY", REPORT_ROOM);
}

/* Copies the digits of text[from, to) into out. */
static void digits(const char *from, const char *to, char *out)
{
    for (; from < to; from++)
        if (isdigit((unsigned char)*from))
            *out++ = *from;
    *out = '\0';
}

static void read_check(const char *line, char *report)
{
    char transit[NAME_ROOM] = "", account[NAME_ROOM] = "", serial[NAME_ROOM] = "";
    const char *end = line + strlen(line);
    const char *first = strchr(line, 'T');
    const char *second = first ? strchr(first + 1, 'T') : NULL;
    const char *on_us = second ? second + 1 : end;
    const char *account_end = strchr(on_us, 'U') ? strchr(on_us, 'U') : end;
    const char *lead = line + strspn(line, " ");
    const char *auxiliary_end = *lead == 'U' ? strchr(lead + 1, 'U') : NULL;
    char *out = account;
    if (second != NULL)
        digits(first + 1, second, transit);
    for (const char *c = on_us; c < account_end; c++)
        if (*c != ' ')
            *out++ = *c == 'D' ? '-' : *c;
    *out = '\0';
    /* The serial number is an auxiliary on-us field before the transit, else what follows the account. */
    if (first != NULL && auxiliary_end != NULL && auxiliary_end < first)
        digits(lead + 1, auxiliary_end, serial);
    else if (account_end < end)
        digits(account_end + 1, end, serial);
    set_value(report, "DocInfo", "MICRRaw", line, REPORT_ROOM);
    set_value(report, "DocInfo", "MICRTransit", transit, REPORT_ROOM);
    set_value(report, "DocInfo", "MICRAcct", account, REPORT_ROOM);
    set_value(report, "DocInfo", "MICRSerNum", serial, REPORT_ROOM);
}

/* Finds the image NAME_SIDE.* of a document; returns 0 when there is none. */
static int find_image(const char *folder, const char *name, const char *side, char *path)
{
    char prefix[NAME_ROOM + 16], **names;
    int count = list_folder(folder, "", &names), found = 0;
    snprintf(prefix, sizeof prefix, "%s_%s.", name, side);
    for (int i = 0; i < count && !found; i++)
        if (strncmp(names[i], prefix, strlen(prefix)) == 0) {
            snprintf(path, PATH_ROOM, "%s/%s", folder, names[i]);
            found = 1;
        }
    free_names(names, count);
    return found;
}

static void read_images(const char *device, const char *folder, const char *name, const char *options, char *report)
{
    const char *value;
    size_t length;
    int room = REPORT_ROOM, number = find_value(options, "ImageOptions", "Number", &value, &length) ? atoi(value) : 0;
    for (int i = 1; i <= number; i++) {
        char key[32], side[NAME_ROOM] = "", type[NAME_ROOM] = "", path[PATH_ROOM], text[PATH_ROOM];
        struct stat info;
        snprintf(key, sizeof key, "ImageSide%d", i);
        if (find_value(options, "ImageOptions", key, &value, &length))
            snprintf(side, sizeof side, "%.*s", (int)length, value);
        snprintf(key, sizeof key, "FileType%d", i);
        if (find_value(options, "ImageOptions", key, &value, &length))
            snprintf(type, sizeof type, "%.*s", (int)length, value);
        if (!find_image(folder, name, side, path) || stat(path, &info) != 0)
            info.st_size = 0;
        snprintf(text, sizeof text, "%ld", (long)info.st_size);
        MTMICRSetIndexValue(report, "ImageInfo", "ImageSize", i, text, &room);
        snprintf(text, sizeof text, "image://%s_%s%d.%s", name, side, i, type);
        MTMICRSetIndexValue(report, "ImageInfo", "ImageURL", i, text, &room);
        if (info.st_size > 0) {
            images = realloc(images, (image_count + 1) * sizeof *images);
            snprintf(images[image_count].device, NAME_ROOM, "%s", device);
            snprintf(images[image_count].url, PATH_ROOM, "%s", text);
            snprintf(images[image_count++].path, PATH_ROOM, "%s", path);
        }
    }
}

static void read_document(const char *device, const char *feeder, const char *name, const char *options, char *report)
{
    static const char *msr_keys[] = {"TrackData1", "TrackData2", "TrackData3", "MPData", "MPStatus"};
    char folder[PATH_ROOM], path[PATH_ROOM], line[PATH_ROOM];
    FILE *file;
    feeder_folder(device, feeder, folder);
    snprintf(path, sizeof path, "%s/%s.txt", folder, name);
    read_documents = realloc(read_documents, (read_count + 1) * sizeof *read_documents);
    read_documents[read_count++] = strdup(path);
    file = fopen(path, "r");
    for (int i = 0; i < 5 && file != NULL && fgets(line, sizeof line, file) != NULL; i++) {
        line[strcspn(line, "\r\n")] = '\0';
        if (strcmp(feeder, "MSR") == 0)
            set_value(report, "MSRInfo", msr_keys[i], line, REPORT_ROOM);
        else if (i == 0 && strcmp(feeder, "IDFeeder") != 0)
            read_check(line, report);
    }
    if (file != NULL)
        fclose(file);
    if (strcmp(feeder, "MSR") != 0)
        read_images(device, folder, name, options, report);
}

int MTMICRGetDevice(int index, char *deviceName)
{
    char **names;
    int count = list_folder(getenv("MTMICR_DEVICES") ? getenv("MTMICR_DEVICES") : "", NULL, &names);
    int code = index < 1 || index > count ? MT_NO_MORE_DEVICES
                                          : copy_out(names[index - 1], strlen(names[index - 1]), deviceName, (int)strlen(deviceName) + 1);
    free_names(names, count);
    return code;
}

int MTMICROpenDevice(const char *deviceName)
{
    if (!is_listed(deviceName))
        return MT_NO_SUCH_DEVICE;
    if (open_index(deviceName) < 0 && open_count < 64)
        snprintf(open_devices[open_count++], NAME_ROOM, "%s", deviceName);
    return MT_OK;
}

int MTMICRCloseDevice(const char *deviceName)
{
    int index = open_index(deviceName);
    if (index < 0)
        return MT_NOT_OPEN;
    memcpy(open_devices[index], open_devices[--open_count], NAME_ROOM);
    return MT_OK;
}

int MTMICRSetTimeout(int milliseconds)
{
    feed_timeout = milliseconds;
    return MT_OK;
}

int MTMICRQueryInfo(const char *deviceName, const char *infoName, char *info, int *infoSize)
{
    char status[REPORT_ROOM];
    if (open_index(deviceName) < 0)
        return MT_NOT_OPEN;
    if (strcmp(infoName, "DeviceStatus") != 0)
        return MT_NOT_FOUND;
    device_status(deviceName, status);
    return copy_out(status, strlen(status), info, *infoSize);
}

int MTMICRSendCommand(const char *deviceName, const char *command, char *reply, int *replySize)
{
    char text[REPORT_ROOM];
    int code;
    if (open_index(deviceName) < 0)
        return MT_NOT_OPEN;
    if (strcmp(command, "DeviceStatus") == 0) {
        device_status(deviceName, text);
        return copy_out(text, strlen(text), reply, *replySize);
    }
    snprintf(text, sizeof text, "Unknown command: %s", command);
    code = copy_out(text, strlen(text), reply, *replySize);
    return code == MT_OK ? MT_UNKNOWN_COMMAND : code;
}

int MTMICRProcessCheck(const char *deviceName, const char *options, char *docInfo, int *docInfoSize)
{
    static const char *feeds[][2] = {{"AUTOFEED", "AutoFeeder"}, {"MANUAL", "ManualFeeder"}, {"MSR", "MSR"}, {"ID", "IDFeeder"}};
    const char *feeder = NULL, *value;
    size_t length;
    char name[NAME_ROOM], text[32];
    static char report[REPORT_ROOM];
    int timeout = feed_timeout, found;
    struct timespec start, now;
    if (open_index(deviceName) < 0)
        return MT_NOT_OPEN;
    if (find_value(options, "ProcessOptions", "DocFeed", &value, &length))
        for (int i = 0; i < 4; i++)
            if (strlen(feeds[i][0]) == length && strncmp(feeds[i][0], value, length) == 0)
                feeder = feeds[i][1];
    if (feeder == NULL)
        return MT_BAD_DOCFEED;
    if (find_value(options, "ProcessOptions", "DocFeedTimeout", &value, &length))
        timeout = atoi(value);
    clock_gettime(CLOCK_MONOTONIC, &start);
    while (!(found = next_document(deviceName, feeder, name))) {
        struct timespec pause = {0, 50000000};
        clock_gettime(CLOCK_MONOTONIC, &now);
        if ((now.tv_sec - start.tv_sec) * 1000 + (now.tv_nsec - start.tv_nsec) / 1000000 >= timeout)
            break;
        nanosleep(&pause, NULL);
    }
    report[0] = '\0';
    snprintf(text, sizeof text, "%d", found ? MT_OK : MT_NO_DOCUMENT);
    set_value(report, "CommandStatus", "ReturnCode", text, REPORT_ROOM);
    set_value(report, "CommandStatus", "ReturnMsg", found ? "OK" : "No document in the feeder", REPORT_ROOM);
    if (found)
        read_document(deviceName, feeder, name, options, report);
    return copy_out(report, strlen(report), docInfo, *docInfoSize);
}

int MTMICRGetImage(const char *deviceName, const char *imageURL, unsigned char *image, int *imageSize)
{
    FILE *file;
    if (open_index(deviceName) < 0)
        return MT_NOT_OPEN;
    for (int i = image_count - 1; i >= 0; i--)
        if (strcmp(images[i].device, deviceName) == 0 && strcmp(images[i].url, imageURL) == 0
            && (file = fopen(images[i].path, "rb")) != NULL) {
            fread(image, 1, *imageSize, file);
            fclose(file);
            return MT_OK;
        }
    return MT_BAD_URL;
}

int MTMICRSetValue(char *text, const char *section, const char *key, const char *value, int *textSize)
{
    return set_value(text, section, key, value, *textSize);
}

int MTMICRSetIndexValue(char *text, const char *section, const char *key, int index, const char *value, int *textSize)
{
    char indexed[NAME_ROOM];
    snprintf(indexed, sizeof indexed, "%s%d", key, index);
    return set_value(text, section, indexed, value, *textSize);
}

int MTMICRGetValue(const char *text, const char *section, const char *key, char *value, int *valueSize)
{
    const char *found;
    size_t length;
    if (!find_value(text, section, key, &found, &length))
        return MT_NOT_FOUND;
    return copy_out(found, length, value, *valueSize);
}

int MTMICRGetIndexValue(const char *text, const char *section, const char *key, int index, char *value, int *valueSize)
{
    char indexed[NAME_ROOM];
    snprintf(indexed, sizeof indexed, "%s%d", key, index);
    return MTMICRGetValue(text, section, indexed, value, valueSize);
}
