/* Stand-in for cellcore.dll (the CE Connection Manager's status call): a connection's status is this machine's, connected while an interface other than loopback is up. */
#include <ifaddrs.h>
#include <net/if.h>
#include <stdint.h>
#include <stddef.h>

#define S_OK 0
#define E_INVALIDARG ((int32_t)0x80070057)
#define CONNMGR_STATUS_CONNECTED 0x10
#define CONNMGR_STATUS_DISCONNECTED 0x20

/* No connection is handed out as a native handle here, so a null handle is refused as on the device. */
int32_t ConnMgrConnectionStatus(void *hConnection, uint32_t *pdwStatus)
{
    if (!hConnection || !pdwStatus) return E_INVALIDARG;
    struct ifaddrs *list, *a;
    int up = 0;
    if (getifaddrs(&list) == 0) {
        for (a = list; a; a = a->ifa_next)
            if ((a->ifa_flags & IFF_UP) && (a->ifa_flags & IFF_RUNNING) && !(a->ifa_flags & IFF_LOOPBACK)) up = 1;
        freeifaddrs(list);
    }
    *pdwStatus = up ? CONNMGR_STATUS_CONNECTED : CONNMGR_STATUS_DISCONNECTED;
    return S_OK;
}
