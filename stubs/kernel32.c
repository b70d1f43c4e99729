/*
 * Stand-in for Windows' kernel32, built as libkernel32.so beside LorlaTra.exe, where Mono finds it.
 * Only GetVolumeInformationA, as Module1 declares it: the serial number of the volume that holds
 * the given root is the device number that stat reports for it. Returns nonzero on success and 0
 * when the root cannot be read; the name buffers are left as they are.
 */
#include <stddef.h>
#include <sys/stat.h>

int GetVolumeInformationA(const char *root, char *volume_name, int volume_name_size, int *serial,
                          int *max_component_length, int *file_system_flags,
                          char *file_system_name, int file_system_name_size)
{
    struct stat st;

    if (root == NULL || stat(root, &st) != 0)
        return 0;
    if (serial != NULL)
        *serial = (int)st.st_dev;
    if (max_component_length != NULL)
        *max_component_length = 255;
    return 1;
}
