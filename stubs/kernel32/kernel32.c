/*
 * Stand-in for the Windows calls that CTU's binary compare declares: GetSystemInfo, CreateFileA,
 * CreateFileMappingA, OpenFileMappingA, MapViewOfFile, UnmapViewOfFile and CloseHandle from
 * kernel32, and VBMemComp from MEMCMP.dll. The work is done with open, mmap, memcmp, munmap and
 * close. The Declares pass handles and addresses as 32-bit Integers, so every file, mapping and
 * view handed back is a small number from the table below, never a real address.
 * Built as libkernel32.so; libMEMCMP.so is an empty library that needs this one, so VBMemComp is
 * found through it and shares the same table.
 */
#include <fcntl.h>
#include <stdint.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <unistd.h>

enum kind { FREE, OPENED, MAPPING, VIEW };

struct entry {
    enum kind kind;
    int fd;             /* OPENED, MAPPING */
    off_t size;         /* MAPPING: length of the file */
    char name[260];     /* MAPPING */
    void *address;      /* VIEW */
    size_t length;      /* VIEW */
};

#define ENTRIES 256
static struct entry table[ENTRIES];

/* The same layout as SYSTEM_INFO in Types.vb: nine 32-bit Integers. */
typedef struct {
    int32_t oem_id, page_size, minimum_address, maximum_address, active_processor_mask,
            number_of_processors, processor_type, allocation_granularity, reserved;
} SYSTEM_INFO;

static int add(struct entry e)
{
    for (int h = 1; h < ENTRIES; h++)
        if (table[h].kind == FREE) {
            table[h] = e;
            return h;
        }
    return 0;
}

static struct entry *find(int h, enum kind kind)
{
    return h > 0 && h < ENTRIES && table[h].kind == kind ? &table[h] : NULL;
}

static int add_mapping(int fd, off_t size, const char *name)
{
    struct entry e = { .kind = MAPPING, .fd = dup(fd), .size = size };
    if (e.fd < 0)
        return 0;
    if (name)
        strncpy(e.name, name, sizeof e.name - 1);
    int h = add(e);
    if (!h)
        close(e.fd);
    return h;
}

void GetSystemInfo(SYSTEM_INFO *info)
{
    memset(info, 0, sizeof *info);
    info->page_size = 4096;
    info->allocation_granularity = 65536;
}

/* The file is opened read-only, as the compare asks; -1 (INVALID_HANDLE_VALUE) on failure. */
int CreateFileA(const char *path, int access, int share, int security, int disposition,
                int flags, int template_file)
{
    struct entry e = { .kind = OPENED, .fd = open(path, O_RDONLY) };
    if (e.fd < 0)
        return -1;
    int h = add(e);
    if (!h) {
        close(e.fd);
        return -1;
    }
    return h;
}

int CreateFileMappingA(int file, int security, int protect, int size_high, int size_low,
                       const char *name)
{
    struct entry *f = find(file, OPENED);
    struct stat st;
    if (!f || fstat(f->fd, &st) != 0)
        return 0;
    return add_mapping(f->fd, st.st_size, name);
}

/* Finds the mapping registered under the name, the newest first. */
int OpenFileMappingA(int access, int inherit, const char *name)
{
    for (int h = ENTRIES - 1; h > 0; h--)
        if (table[h].kind == MAPPING && name && strcmp(table[h].name, name) == 0)
            return add_mapping(table[h].fd, table[h].size, name);
    return 0;
}

/* A view of length bytes (the rest of the file for 0) at the offset made of the two halves. */
int MapViewOfFile(int mapping, int access, int offset_high, int offset_low, int length)
{
    struct entry *m = find(mapping, MAPPING);
    if (!m)
        return 0;
    off_t offset = (off_t)(((uint64_t)(uint32_t)offset_high << 32) | (uint32_t)offset_low);
    size_t bytes = length ? (size_t)(uint32_t)length : (size_t)(m->size - offset);
    void *address = mmap(NULL, bytes, PROT_READ, MAP_SHARED, m->fd, offset);
    if (address == MAP_FAILED)
        return 0;
    int h = add((struct entry){ .kind = VIEW, .address = address, .length = bytes });
    if (!h)
        munmap(address, bytes);
    return h;
}

int UnmapViewOfFile(int view)
{
    struct entry *v = find(view, VIEW);
    if (!v)
        return 0;
    munmap(v->address, v->length);
    v->kind = FREE;
    return 1;
}

int CloseHandle(int handle)
{
    struct entry *e = find(handle, OPENED);
    if (!e)
        e = find(handle, MAPPING);
    if (!e)
        return 0;
    close(e->fd);
    e->kind = FREE;
    return 1;
}

/* 0 when the two views hold the same count bytes, another value otherwise. */
int VBMemComp(int view1, int view2, int count)
{
    struct entry *a = find(view1, VIEW), *b = find(view2, VIEW);
    if (!a || !b || (size_t)(uint32_t)count > a->length || (size_t)(uint32_t)count > b->length)
        return -1;
    return memcmp(a->address, b->address, (size_t)(uint32_t)count) != 0;
}
