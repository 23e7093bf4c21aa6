/* Stand-in for INC_DNET.dll, the Windows driver of the DeviceNet adapter that Form1 drives.
 * Neither the driver nor the device can be had here: this library simulates one adapter and
 * the nodes on its bus, read by LoadDriver from the environment:
 *   INC_DNET_ACCESS_POINT  the adapter's access point, e.g. 456
 *   INC_DNET_NODES         the nodes on the bus as MACID=SERIAL pairs, e.g. "2=305419896 5=11259375"
 * Only the functions that Form1 calls are here. Each call writes one line to standard error. */
#include <errno.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define NETWORK_INTERFACE_INC_USB1770 1
#define NODES 64

#pragma pack(push, 1)
typedef struct {
    int Network_Interface_Type, Port, Irq, ComPort, ComBaud, SubType, Number;
    int Reserved0, Reserved1, Reserved2, Reserved3;
    char AccessPoint[256];
} INTERFACE_CONFIGURATION;
#pragma pack(pop)

static char access_point[256];
static int on_bus[NODES];                 /* nonzero for a node on the bus */
static unsigned long serial_number[NODES];
static int handle, last_handle, baud, mac_id, online, scanning;
static int scan_list[NODES];              /* connection type, 0 when not in the scan list */

/* Writes the trace line, the call as format and arguments give it, then its result; keeps errno,
 * which Form1 reads as Err.LastDllError after the call. */
__attribute__((format(printf, 2, 3))) static int result(int ok, const char *format, ...)
{
    int error = errno;
    va_list arguments;
    va_start(arguments, format);
    fputs("INC_DNET ", stderr);
    vfprintf(stderr, format, arguments);
    fprintf(stderr, " -> %s\n", ok ? "true" : "false");
    va_end(arguments);
    errno = error;
    return ok;
}

static int is_open(int h) { return h != 0 && h == handle; }

int LoadDriver(void)
{
    const char *text = getenv("INC_DNET_ACCESS_POINT"), *list = getenv("INC_DNET_NODES"), *nodes = list;
    int mac, used;
    unsigned long serial;

    snprintf(access_point, sizeof access_point, "%s", text ? text : "");
    memset(on_bus, 0, sizeof on_bus);
    while (nodes && sscanf(nodes, " %d=%lu%n", &mac, &serial, &used) == 2) {
        if (mac >= 0 && mac < NODES) {
            on_bus[mac] = 1;
            serial_number[mac] = serial;
        }
        nodes += used;
    }
    return result(1, "LoadDriver(access point \"%s\", nodes \"%s\")", access_point, list ? list : "");
}

int HardwareConfigurationWindow(INTERFACE_CONFIGURATION *config)
{
    int type = config->Network_Interface_Type;
    return result(type == NETWORK_INTERFACE_INC_USB1770, "HardwareConfigurationWindow(type %d)", type);
}

int OpenInterface(int *dnet_handle, INTERFACE_CONFIGURATION *config)
{
    int ok = 0;
    if (config->Network_Interface_Type != NETWORK_INTERFACE_INC_USB1770)
        errno = EINVAL;
    else if (access_point[0] == 0 || strncmp(config->AccessPoint, access_point, sizeof config->AccessPoint) != 0)
        errno = ENODEV;
    else {
        handle = *dnet_handle = ++last_handle;
        online = scanning = 0;
        memset(scan_list, 0, sizeof scan_list);
        ok = 1;
    }
    return result(ok, "OpenInterface(type %d, access point \"%.255s\") %s %d", config->Network_Interface_Type,
                  config->AccessPoint, ok ? "handle" : "errno", ok ? handle : errno);
}

int SetBaud(int dnet_handle, int new_baud)
{
    int ok = is_open(dnet_handle) && (new_baud == 125000 || new_baud == 250000 || new_baud == 500000);
    if (ok)
        baud = new_baud;
    return result(ok, "SetBaud(handle %d, %d)", dnet_handle, new_baud);
}

int SetMacID(int dnet_handle, unsigned char new_mac_id)
{
    int ok = is_open(dnet_handle) && new_mac_id < NODES;
    if (ok)
        mac_id = new_mac_id;
    return result(ok, "SetMacID(handle %d, %d)", dnet_handle, new_mac_id);
}

int SetOnline(int dnet_handle, int state)
{
    int ok = is_open(dnet_handle);
    if (ok)
        online = state != 0;
    return result(ok, "SetOnline(handle %d, %s)", dnet_handle, state ? "true" : "false");
}

/* conn_info is the 28-byte NODE_CONNECTION_INFO; the stand-in does not read it. */
int AddToScanlist(int dnet_handle, unsigned char node, unsigned char conn_type, const void *conn_info)
{
    int ok = is_open(dnet_handle) && node < NODES;
    (void)conn_info;
    if (ok)
        scan_list[node] = conn_type;
    return result(ok, "AddToScanlist(handle %d, node %d, connection type %d)", dnet_handle, node, conn_type);
}

int StartScan(int dnet_handle)
{
    int ok = is_open(dnet_handle) && online;
    if (ok)
        scanning = 1;
    return result(ok, "StartScan(handle %d)", dnet_handle);
}

int StopScan(int dnet_handle)
{
    int ok = is_open(dnet_handle);
    if (ok)
        scanning = 0;
    return result(ok, "StopScan(handle %d)", dnet_handle);
}

int GetAttribute(int dnet_handle, unsigned char node, short class_id, short instance, short attribute,
                 short *get_size, unsigned char *data)
{
    int ok = is_open(dnet_handle) && scanning && node < NODES && scan_list[node] == 1 && on_bus[node]
             && class_id == 1 && instance == 1 && attribute == 6;
    char serial[40] = "";
    if (ok) {
        for (int i = 0; i < 4; i++)
            data[i] = (unsigned char)(serial_number[node] >> (8 * i));
        *get_size = 4;
        snprintf(serial, sizeof serial, " size 4, serial number %lu", serial_number[node]);
    }
    return result(ok, "GetAttribute(handle %d, node %d, class %d, instance %d, attribute %d)%s",
                  dnet_handle, node, class_id, instance, attribute, serial);
}

int CloseInterface(int dnet_handle)
{
    int ok = is_open(dnet_handle);
    if (ok)
        handle = online = scanning = 0;
    return result(ok, "CloseInterface(handle %d)", dnet_handle);
}
