/*
 * Stand-in for Windows' kernel32 GetVolumeInformationA, which clsSMS_Pro declares to read the
 * volume serial number that the licence binds to. Mono loads it as libkernel32.so.
 * Drive C has no meaning here: the volume that holds the root file system stands in for it,
 * and statvfs's f_fsid gives its serial number. The name buffers come back empty.
 * Returns 0 when the volume cannot be read, as the Windows call does on failure.
 */
#include <stdint.h>
#include <sys/statvfs.h>

int GetVolumeInformationA(const char *lpRootPathName,
                          char *lpVolumeNameBuffer, uint32_t nVolumeNameSize,
                          uint32_t *lpVolumeSerialNumber,
                          uint32_t *lpMaximumComponentLength,
                          uint32_t *lpFileSystemFlags,
                          char *lpFileSystemNameBuffer, uint32_t nFileSystemNameSize)
{
    struct statvfs vfs;

    (void)lpRootPathName;
    if (statvfs("/", &vfs) != 0)
        return 0;
    if (lpVolumeNameBuffer && nVolumeNameSize > 0)
        lpVolumeNameBuffer[0] = '\0';
    if (lpFileSystemNameBuffer && nFileSystemNameSize > 0)
        lpFileSystemNameBuffer[0] = '\0';
    if (lpVolumeSerialNumber)
        *lpVolumeSerialNumber = (uint32_t)vfs.f_fsid;
    if (lpMaximumComponentLength)
        *lpMaximumComponentLength = (uint32_t)vfs.f_namemax;
    if (lpFileSystemFlags)
        *lpFileSystemFlags = 0;
    return 1;
}
