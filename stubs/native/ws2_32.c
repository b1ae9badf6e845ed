/* Stand-in for Windows' Ws2_32.dll: ntohs, network to host byte order. */
#include <stdint.h>

uint16_t ntohs(uint16_t netshort)
{
#if __BYTE_ORDER__ == __ORDER_LITTLE_ENDIAN__
    return (uint16_t)((netshort >> 8) | (netshort << 8));
#else
    return netshort;
#endif
}
