/* Stand-in for kernel32's GetVolumeInformation (a Windows DLL): Mono finds this library as
 * libkernel32.so beside the assemblies. It reports this machine's root file system id as the
 * volume serial, with the root's maximum name length and file system flags. */
#include <string.h>
#include <sys/statvfs.h>

int GetVolumeInformation(const char *root, char *volumeName, int volumeNameSize, int *serialNumber,
                         int *maximumComponentLength, int *fileSystemFlags, char *fileSystemName,
                         int fileSystemNameSize)
{
    struct statvfs volume;
    if (statvfs("/", &volume) != 0)
        return 0;
    *serialNumber = (int)volume.f_fsid;
    *maximumComponentLength = (int)volume.f_namemax;
    *fileSystemFlags = (int)volume.f_flag;
    if (volumeNameSize > 0)
        volumeName[0] = '\0';
    if (fileSystemNameSize > 0)
        fileSystemName[0] = '\0';
    return 1;
}
