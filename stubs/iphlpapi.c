/* Stand-in for Windows' Iphlpapi.dll: GetIpNetTable and SendARP, answered from this machine's
   neighbour table (/proc/net/arp) in Windows' layouts and return codes. */
#include <arpa/inet.h>
#include <net/if.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

#define NO_ERROR 0
#define ERROR_BAD_NET_NAME 67
#define ERROR_INSUFFICIENT_BUFFER 122
#define ATF_COM 0x02
#define ATF_PERM 0x04

typedef struct {
    uint32_t dwIndex;
    uint32_t dwPhysAddrLen;
    uint8_t bPhysAddr[8];
    uint32_t dwAddr; /* network order */
    uint32_t dwType; /* 2 invalid, 3 dynamic, 4 static */
} MIB_IPNETROW;

/* Reads the neighbour table into rows (at most max of them) and returns how many it holds. */
static int read_neighbours(MIB_IPNETROW *rows, int max)
{
    FILE *arp = fopen("/proc/net/arp", "r");
    char line[256], ip[64], mac[64], mask[64], device[64];
    unsigned int type, flags;
    int count = 0;
    if (!arp)
        return 0;
    fgets(line, sizeof line, arp); /* header */
    while (fgets(line, sizeof line, arp)) {
        if (sscanf(line, "%63s %x %x %63s %63s %63s", ip, &type, &flags, mac, mask, device) != 6)
            continue;
        if (count < max) {
            MIB_IPNETROW *row = &rows[count];
            memset(row, 0, sizeof *row);
            row->dwIndex = if_nametoindex(device);
            row->dwPhysAddrLen = 6;
            sscanf(mac, "%hhx:%hhx:%hhx:%hhx:%hhx:%hhx", &row->bPhysAddr[0], &row->bPhysAddr[1],
                   &row->bPhysAddr[2], &row->bPhysAddr[3], &row->bPhysAddr[4], &row->bPhysAddr[5]);
            row->dwAddr = inet_addr(ip);
            row->dwType = (flags & ATF_PERM) ? 4 : (flags & ATF_COM) ? 3 : 2;
        }
        count++;
    }
    fclose(arp);
    return count;
}

int GetIpNetTable(void *table, uint32_t *size, int order)
{
    MIB_IPNETROW rows[1024];
    int count = read_neighbours(rows, 1024);
    uint32_t needed = sizeof(uint32_t) + count * sizeof(MIB_IPNETROW);
    (void)order;
    if (!table || *size < needed) {
        *size = needed;
        return ERROR_INSUFFICIENT_BUFFER;
    }
    *(uint32_t *)table = count;
    memcpy((char *)table + sizeof(uint32_t), rows, count * sizeof(MIB_IPNETROW));
    return NO_ERROR;
}

/* Finds a resolved entry for destination and copies its hardware address; 1 when found. */
static int lookup(uint32_t destination, uint8_t *mac)
{
    MIB_IPNETROW rows[1024];
    int count = read_neighbours(rows, 1024);
    for (int i = 0; i < count && i < 1024; i++)
        if (rows[i].dwAddr == destination && rows[i].dwType != 2) {
            memcpy(mac, rows[i].bPhysAddr, 6);
            return 1;
        }
    return 0;
}

int SendARP(uint32_t destination, uint32_t source, void *macAddress, uint32_t *length)
{
    uint8_t mac[6];
    (void)source;
    if (!lookup(destination, mac)) {
        /* A datagram to the address makes the kernel ask for it; the answer lands in the table. */
        struct sockaddr_in to = { .sin_family = AF_INET, .sin_port = htons(9), .sin_addr.s_addr = destination };
        int probe = socket(AF_INET, SOCK_DGRAM, 0);
        if (probe >= 0) {
            sendto(probe, "", 0, 0, (struct sockaddr *)&to, sizeof to);
            close(probe);
        }
        for (int wait = 0; wait < 20 && !lookup(destination, mac); wait++)
            usleep(50000);
        if (!lookup(destination, mac)) {
            *length = 0;
            return ERROR_BAD_NET_NAME;
        }
    }
    if (*length < 6)
        return ERROR_INSUFFICIENT_BUFFER;
    memcpy(macAddress, mac, 6);
    *length = 6;
    return NO_ERROR;
}
