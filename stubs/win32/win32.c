/*
 * Stand-in for the Windows API calls the program makes (user32/kernel32 in 018's Win32.vb and
 * 016's iPod.vb). Mono's dllmap in the assemblies' .config files sends those calls here.
 * Each call does what Linux can do for it and refuses the rest, setting the Windows error code
 * that GetLastError then reports:
 *   RegisterDeviceNotification  a registration handle for the window (Linux sends the window no
 *                               device messages, so nothing arrives through it)
 *   UnregisterDeviceNotification  frees that handle
 *   CreateFile                  opens a file by path; a "\\.\X:" volume name fails, since Linux
 *                               has no drive letters
 *   DeviceIoControl             refused: no volume handle exists to control or eject
 *   CloseHandle                 closes a handle from CreateFile
 *   FindWindow                  0: no Windows window class exists here
 *   GetVolumeInformation        label, serial, name length and file system type of the file
 *                               system that holds the path, read from the system
 * Built by stubs/win32/Win32Stub.targets with gcc into libkrustywin32.so.
 */
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <mntent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <unistd.h>
#include <dirent.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_PATH_NOT_FOUND 3
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_FILE_EXISTS 80
#define ERROR_INVALID_PARAMETER 87
#define ERROR_NOT_SUPPORTED 50

#define GENERIC_READ 0x80000000u
#define GENERIC_WRITE 0x40000000u
#define CREATE_NEW 1
#define CREATE_ALWAYS 2
#define OPEN_EXISTING 3
#define OPEN_ALWAYS 4
#define TRUNCATE_EXISTING 5

static __thread int last_error;

static int win_error(int err)
{
	switch (err) {
	case ENOENT: return ERROR_FILE_NOT_FOUND;
	case ENOTDIR: return ERROR_PATH_NOT_FOUND;
	case EACCES: case EPERM: case EROFS: return ERROR_ACCESS_DENIED;
	case EEXIST: return ERROR_FILE_EXISTS;
	case ENOMEM: return ERROR_NOT_ENOUGH_MEMORY;
	default: return ERROR_INVALID_PARAMETER;
	}
}

int GetLastError(void)
{
	return last_error;
}

/* The handle records whom the registration is for, until UnregisterDeviceNotification frees it. */
struct notification { void *recipient; int flags; };

void *RegisterDeviceNotification(void *recipient, void *filter, int flags)
{
	struct notification *n;
	if (recipient == NULL || filter == NULL) {
		last_error = ERROR_INVALID_PARAMETER;
		return NULL;
	}
	n = malloc(sizeof *n);
	if (n == NULL) {
		last_error = ERROR_NOT_ENOUGH_MEMORY;
		return NULL;
	}
	n->recipient = recipient;
	n->flags = flags;
	return n;
}

int UnregisterDeviceNotification(void *handle)
{
	if (handle == NULL) {
		last_error = ERROR_INVALID_HANDLE;
		return 0;
	}
	free(handle);
	return 1;
}

/* Handles are file descriptors; INVALID_HANDLE_VALUE is -1, as on Windows. */
intptr_t CreateFile(const char *name, unsigned int access, int share, void *security,
		int disposition, int flags, void *template_file)
{
	int mode, fd;
	if (name == NULL) {
		last_error = ERROR_INVALID_PARAMETER;
		return -1;
	}
	if (strncmp(name, "\\\\.\\", 4) == 0) {
		/* A device name such as \\.\E: names a drive letter, which Linux does not have. */
		last_error = ERROR_FILE_NOT_FOUND;
		return -1;
	}
	if ((access & GENERIC_READ) && (access & GENERIC_WRITE)) mode = O_RDWR;
	else if (access & GENERIC_WRITE) mode = O_WRONLY;
	else mode = O_RDONLY;
	switch (disposition) {
	case CREATE_NEW: mode |= O_CREAT | O_EXCL; break;
	case CREATE_ALWAYS: mode |= O_CREAT | O_TRUNC; break;
	case OPEN_ALWAYS: mode |= O_CREAT; break;
	case TRUNCATE_EXISTING: mode |= O_TRUNC; break;
	case OPEN_EXISTING: break;
	default:
		last_error = ERROR_INVALID_PARAMETER;
		return -1;
	}
	fd = open(name, mode, 0666);
	if (fd < 0) {
		last_error = win_error(errno);
		return -1;
	}
	return fd;
}

int DeviceIoControl(intptr_t device, int code, void *in, int in_size, void *out, int out_size,
		int *returned, void *overlapped)
{
	struct stat st;
	if (returned != NULL) *returned = 0;
	if (device < 0 || fstat((int)device, &st) != 0) {
		last_error = ERROR_INVALID_HANDLE;
		return 0;
	}
	/* CreateFile opens no volumes, so an open handle is a plain file: nothing to control. */
	last_error = ERROR_NOT_SUPPORTED;
	return 0;
}

intptr_t CloseHandle(intptr_t handle)
{
	if (handle < 0 || close((int)handle) != 0) {
		last_error = ERROR_INVALID_HANDLE;
		return 0;
	}
	return 1;
}

int FindWindow(const char *class_name, const char *window_name)
{
	last_error = ERROR_FILE_NOT_FOUND;
	return 0;
}

/* The label of a block device, from the names udev keeps in /dev/disk/by-label. */
static void device_label(const char *device, char *label, size_t size)
{
	char link[PATH_MAX], real_device[PATH_MAX], real_link[PATH_MAX];
	DIR *dir;
	struct dirent *entry;
	label[0] = '\0';
	if (realpath(device, real_device) == NULL) return;
	dir = opendir("/dev/disk/by-label");
	if (dir == NULL) return;
	while ((entry = readdir(dir)) != NULL) {
		if (entry->d_name[0] == '.') continue;
		snprintf(link, sizeof link, "/dev/disk/by-label/%s", entry->d_name);
		if (realpath(link, real_link) != NULL && strcmp(real_link, real_device) == 0) {
			snprintf(label, size, "%s", entry->d_name);
			break;
		}
	}
	closedir(dir);
}

static void copy_out(char *buffer, unsigned int size, const char *text)
{
	if (buffer != NULL && size > 0) snprintf(buffer, size, "%s", text);
}

/* Declared As Long by the caller, so the result is 64 bits wide. */
long long GetVolumeInformation(const char *path, char *volume_name, unsigned int volume_name_size,
		uint32_t *serial, uint32_t *max_component, uint32_t *fs_flags,
		char *fs_name, unsigned int fs_name_size)
{
	struct statvfs vfs;
	char real[PATH_MAX], label[256] = "", type[64] = "";
	size_t best = 0;
	FILE *mounts;
	struct mntent *m;
	if (path == NULL || realpath(path, real) == NULL || statvfs(real, &vfs) != 0) {
		last_error = ERROR_PATH_NOT_FOUND;
		copy_out(volume_name, volume_name_size, "");
		return 0;
	}
	/* The file system holding the path is the mount with the longest matching mount point. */
	mounts = setmntent("/proc/self/mounts", "r");
	if (mounts != NULL) {
		while ((m = getmntent(mounts)) != NULL) {
			size_t len = strlen(m->mnt_dir);
			int under = strncmp(real, m->mnt_dir, len) == 0 &&
				(real[len] == '\0' || real[len] == '/' || strcmp(m->mnt_dir, "/") == 0);
			if (under && len >= best) {
				best = len;
				snprintf(type, sizeof type, "%s", m->mnt_type);
				device_label(m->mnt_fsname, label, sizeof label);
			}
		}
		endmntent(mounts);
	}
	copy_out(volume_name, volume_name_size, label);
	copy_out(fs_name, fs_name_size, type);
	if (serial != NULL) *serial = (uint32_t)vfs.f_fsid;
	if (max_component != NULL) *max_component = (uint32_t)vfs.f_namemax;
	if (fs_flags != NULL) *fs_flags = 0;
	return 1;
}
