/* Stand-in for Windows' iphlpapi.dll: GetTcpTable, from the machine's TCP table (/proc/net/tcp).
   The table is a row count and then rows of five 32-bit values: state (MIB_TCP_STATE_*), local
   address, local port, remote address, remote port; addresses and ports in network byte order. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <arpa/inet.h>

#define ERROR_INSUFFICIENT_BUFFER 122

/* Linux's st (1 ESTABLISHED ... 11 CLOSING) as Windows' MIB_TCP_STATE values. */
static const uint32_t mib_state[] = { 0, 5, 3, 4, 6, 7, 11, 1, 8, 10, 2, 9 };

int GetTcpTable(uint32_t *table, uint32_t *size, int order)
{
    uint32_t rows[4096][5];
    uint32_t count = 0, local, localPort, remote, remotePort, state;
    char line[512];
    FILE *tcp = fopen("/proc/net/tcp", "r");
    (void)order;
    if (tcp == NULL) return 1;
    fgets(line, sizeof line, tcp);
    while (count < 4096 && fgets(line, sizeof line, tcp)) {
        if (sscanf(line, " %*d: %x:%x %x:%x %x", &local, &localPort, &remote, &remotePort, &state) != 5) continue;
        rows[count][0] = state < 12 ? mib_state[state] : 0;
        rows[count][1] = local;
        rows[count][2] = htons((uint16_t)localPort);
        rows[count][3] = remote;
        rows[count][4] = htons((uint16_t)remotePort);
        count++;
    }
    fclose(tcp);
    uint32_t needed = 4 + count * sizeof rows[0];
    if (table == NULL || *size < needed) {
        *size = needed;
        return ERROR_INSUFFICIENT_BUFFER;
    }
    table[0] = count;
    memcpy(table + 1, rows, count * sizeof rows[0]);
    *size = needed;
    return 0;
}
