/* Stand-in for kernel32's GetVolumeInformationA (Windows), the one call clsRALBETO_Pro makes.
   Whatever root path it gets ("c:\"), it reports as serial number the f_fsid of the file system
   that holds this library, which the build puts beside the program. Returns 0 when it can't. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <sys/statvfs.h>

int GetVolumeInformationA(const char *root, char *name, unsigned int nameSize, unsigned int *serial,
                          unsigned int *maxComponent, unsigned int *flags, char *fsName, unsigned int fsNameSize)
{
    Dl_info info;
    struct statvfs st;
    if (!dladdr((void *)GetVolumeInformationA, &info) || statvfs(info.dli_fname, &st) != 0)
        return 0;
    if (name && nameSize) name[0] = 0;
    if (fsName && fsNameSize) fsName[0] = 0;
    if (serial) *serial = (unsigned int)st.f_fsid;
    if (maxComponent) *maxComponent = (unsigned int)st.f_namemax;
    if (flags) *flags = 0;
    return 1;
}
