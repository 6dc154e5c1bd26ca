/*
 * Stand-in for the Windows TPM driver interfaces that TpmOrdinals loads, which Linux lacks:
 *  - the TDDL driver <System>\TDDL.dll (Tddli_* and TDDL_SetLocality, cdecl), used by TpmBasicPipe;
 *  - TPM Base Services tbs.dll (Tbsi_Context_Create, Tbsip_Submit_Command, Tbsip_Cancel_Commands,
 *    Tbsi_Context_Close), used by TpmVistaPipe;
 *  - the direct driver DriverDirect.dll (Open, OpenNamed, Close, sendOrd, cancel), used by
 *    DriverDirectSingleton; every named interface reaches the same TPM;
 *  - kernel32's LoadLibrary, GetProcAddress, FreeLibrary and GetLastError, over dlopen/dlsym.
 * The TPM is swtpm: each TPM 1.2 command goes unchanged to 127.0.0.1, port TPM_PORT (default 2321),
 * one TCP connection per command; cancel and locality go to swtpm's control channel, port
 * TPM_CTRL_PORT (default 2322). stubs/tpm/start builds this file and installs it as /TDDL.dll.
 */
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <netinet/in.h>
#include <sys/socket.h>
#include <sys/time.h>

#define TDDL_SUCCESS 0
#define TDDL_E_FAIL 0x1002
#define TDDL_E_BAD_PARAMETER 0x1003
#define TDDL_E_TIMEOUT 0x1012
#define TDDL_E_ALREADY_OPENED 0x1081
#define TDDL_E_ALREADY_CLOSED 0x1082
#define TDDL_E_INSUFFICIENT_BUFFER 0x1083
#define TDDL_E_IOERROR 0x1087
#define TDDL_E_COMPONENT_NOT_FOUND 0x1089

#define TBS_SUCCESS 0
#define TBS_E_INTERNAL_ERROR 0x80284001u
#define TBS_E_BAD_PARAMETER 0x80284002u
#define TBS_E_INVALID_CONTEXT 0x80284004u
#define TBS_E_INSUFFICIENT_BUFFER 0x80284005u
#define TBS_E_TOO_MANY_TBS_CONTEXTS 0x80284009u
#define TBS_E_TPM_NOT_FOUND 0x8028400Fu

#define INVALID_HANDLE 0xffffffffu
#define MAX_HANDLES 16
#define TIMEOUT_SECONDS 300
#define CMD_SET_LOCALITY 5      /* swtpm control channel commands */
#define CMD_CANCEL_TPM_CMD 9

enum { TBS, DIRECT };
static uint8_t used[2][MAX_HANDLES];
static int tddl_opened;
static __thread uint32_t last_error;

static uint32_t get32(const uint8_t *b) { return (uint32_t)b[0] << 24 | b[1] << 16 | b[2] << 8 | b[3]; }
static void put32(uint8_t *b, uint32_t v) { b[0] = v >> 24; b[1] = v >> 16; b[2] = v >> 8; b[3] = v; }

static int connect_to(const char *var, int port)
{
    const char *p = getenv(var);
    struct sockaddr_in a = { .sin_family = AF_INET, .sin_port = htons(p && *p ? atoi(p) : port),
                             .sin_addr.s_addr = htonl(INADDR_LOOPBACK) };
    struct timeval tv = { TIMEOUT_SECONDS, 0 };
    int s = socket(AF_INET, SOCK_STREAM, 0);

    if (s >= 0 && setsockopt(s, SOL_SOCKET, SO_RCVTIMEO, &tv, sizeof tv) == 0 &&
        connect(s, (struct sockaddr *)&a, sizeof a) == 0)
        return s;
    if (s >= 0)
        close(s);
    return -1;
}

static int device_present(void)
{
    int s = connect_to("TPM_PORT", 2321);
    return s >= 0 && close(s) == 0;
}

static uint32_t send_all(int s, const uint8_t *b, uint32_t n)
{
    ssize_t r;
    for (; n; b += r, n -= r)
        if ((r = send(s, b, n, MSG_NOSIGNAL)) < 0 && (r = 0, errno != EINTR))
            return TDDL_E_IOERROR;
    return TDDL_SUCCESS;
}

static uint32_t recv_all(int s, uint8_t *b, uint32_t n)
{
    ssize_t r;
    for (; n; b += r, n -= r)
        if ((r = recv(s, b, n, 0)) <= 0 && (r == 0 || (r = 0, errno != EINTR)))
            return errno == EAGAIN || errno == EWOULDBLOCK ? TDDL_E_TIMEOUT : TDDL_E_IOERROR;
    return TDDL_SUCCESS;
}

/* One command to the TPM; the answer's length is in bytes 2..5 of its 10-byte header. */
static uint32_t transmit(const uint8_t *in, uint32_t inLen, uint8_t *out, uint32_t *outLen)
{
    uint32_t rc, len = 0;
    int s;

    if (!in || !out || !outLen || inLen < 10 || *outLen < 10)
        return TDDL_E_BAD_PARAMETER;
    if ((s = connect_to("TPM_PORT", 2321)) < 0)
        return TDDL_E_IOERROR;
    errno = 0;
    if (!(rc = send_all(s, in, inLen)) && !(rc = recv_all(s, out, 10)))
    {
        len = get32(out + 2);
        rc = len < 10 ? TDDL_E_IOERROR : len > *outLen ? TDDL_E_INSUFFICIENT_BUFFER
                                                         : recv_all(s, out + 10, len - 10);
    }
    close(s);
    if (!rc)
        *outLen = len;
    return rc;
}

/* One command to swtpm's control channel: a 4-byte code and its parameter, a 4-byte result. */
static uint32_t control(uint32_t cmd, const uint8_t *par, uint32_t n)
{
    uint8_t b[8];
    uint32_t rc;
    int s = connect_to("TPM_CTRL_PORT", 2322);

    if (s < 0)
        return TDDL_E_IOERROR;
    put32(b, cmd);
    memcpy(b + 4, par, n);
    errno = 0;
    if (!(rc = send_all(s, b, 4 + n)))
        rc = recv_all(s, b, 4);
    close(s);
    return rc ? rc : get32(b) ? TDDL_E_FAIL : TDDL_SUCCESS;
}

/* Four bytes of a TPM_GetCapability answer, skip bytes into its data. */
static uint32_t tpm_capability(uint32_t cap, int hasSub, uint32_t sub, uint32_t skip, uint8_t *out)
{
    uint8_t cmd[22] = { 0, 0xC1 }, resp[64];
    uint32_t len = sizeof resp, rc;

    put32(cmd + 2, hasSub ? 22 : 18);
    put32(cmd + 6, 0x65);               /* TPM_ORD_GetCapability */
    put32(cmd + 10, cap);
    put32(cmd + 14, hasSub ? 4 : 0);
    put32(cmd + 18, sub);
    if ((rc = transmit(cmd, hasSub ? 22 : 18, resp, &len)))
        return rc;
    if (get32(resp + 6) || len < 18 + skip)
        return TDDL_E_FAIL;
    memcpy(out, resp + 14 + skip, 4);
    return TDDL_SUCCESS;
}

static uint32_t handle_new(int table)
{
    uint32_t i;
    for (i = 0; i < MAX_HANDLES; i++)
        if (!used[table][i])
            return used[table][i] = 1, i + 1;
    return INVALID_HANDLE;
}

static int handle_ok(int table, uint32_t h) { return h >= 1 && h <= MAX_HANDLES && used[table][h - 1]; }

static int handle_free(int table, uint32_t h) { return handle_ok(table, h) && !(used[table][h - 1] = 0); }

/* ---- TDDL ---- */

uint32_t Tddli_Open(void)
{
    if (tddl_opened)
        return TDDL_E_ALREADY_OPENED;
    if (!device_present())
        return TDDL_E_COMPONENT_NOT_FOUND;
    tddl_opened = 1;
    return TDDL_SUCCESS;
}

uint32_t Tddli_Close(void)
{
    if (!tddl_opened)
        return TDDL_E_ALREADY_CLOSED;
    tddl_opened = 0;
    return TDDL_SUCCESS;
}

uint32_t Tddli_Cancel(void)
{
    return tddl_opened ? control(CMD_CANCEL_TPM_CMD, NULL, 0) : TDDL_E_FAIL;
}

/* Status type 0: driver (0 ok, 2 not opened); 1: device (0 ok, 3 not found). */
uint32_t Tddli_GetStatus(uint32_t type, uint32_t *status)
{
    if (!status || type > 1)
        return TDDL_E_BAD_PARAMETER;
    *status = type == 0 ? (tddl_opened ? 0 : 2) : (device_present() ? 0 : 3);
    return TDDL_SUCCESS;
}

/* Version area 0x100: 0x101 this driver's version, 0x102 the TPM's firmware version;
   property area 0x200: 0x201 the TPM's manufacturer. Each answer is 4 bytes. */
uint32_t Tddli_GetCapability(uint32_t area, uint32_t sub, uint8_t *buf, uint32_t *len)
{
    static const uint8_t driver_version[4] = { 1, 2, 1, 0 };
    uint32_t rc;

    if (!buf || !len)
        return TDDL_E_BAD_PARAMETER;
    if (*len < 4)
        return TDDL_E_INSUFFICIENT_BUFFER;
    if (area == 0x100 && sub == 0x101)
    {
        memcpy(buf, driver_version, 4);
        rc = TDDL_SUCCESS;
    }
    else if (area == 0x100 && sub == 0x102)
        rc = tpm_capability(0x1A, 0, 0, 2, buf);        /* TPM_CAP_VERSION_VAL */
    else if (area == 0x200 && sub == 0x201)
        rc = tpm_capability(5, 1, 0x103, 0, buf);       /* TPM_CAP_PROPERTY, _MANUFACTURER */
    else
        return TDDL_E_BAD_PARAMETER;
    if (!rc)
        *len = 4;
    return rc;
}

/* This driver has no capability that can be set. */
uint32_t Tddli_SetCapability(uint32_t area, uint32_t sub, const uint8_t *buf, uint32_t len)
{
    return TDDL_E_BAD_PARAMETER;
}

uint32_t Tddli_TransmitData(const uint8_t *in, uint32_t inLen, uint8_t *out, uint32_t *outLen)
{
    return tddl_opened ? transmit(in, inLen, out, outLen) : TDDL_E_FAIL;
}

/* Before a power transition: sends TPM_SaveState when asked; the new power state is accepted. */
uint32_t Tddli_SetPowerManagement(uint8_t sendSaveState, uint32_t *newPowerState)
{
    static const uint8_t save_state[10] = { 0, 0xC1, 0, 0, 0, 10, 0, 0, 0, 0x98 };
    uint8_t resp[10];
    uint32_t len = sizeof resp, rc;

    if (!newPowerState)
        return TDDL_E_BAD_PARAMETER;
    if (!sendSaveState)
        return TDDL_SUCCESS;
    rc = transmit(save_state, 10, resp, &len);
    return rc ? rc : get32(resp + 6) ? TDDL_E_FAIL : TDDL_SUCCESS;
}

/* Either the driver (nonzero) or the platform may manage power states; reports who does. */
uint32_t Tddli_PowerManagementControl(uint32_t driverManages, uint32_t *driverManagesPowerStates)
{
    if (!driverManagesPowerStates)
        return TDDL_E_BAD_PARAMETER;
    *driverManagesPowerStates = driverManages != 0;
    return TDDL_SUCCESS;
}

uint32_t TDDL_SetLocality(uint32_t locality)
{
    uint8_t loc = (uint8_t)locality;
    return locality > 4 ? TDDL_E_BAD_PARAMETER : control(CMD_SET_LOCALITY, &loc, 1);
}

/* ---- TBS (commands at locality zero, as the service sends them) ---- */

static uint32_t tbs_result(uint32_t tddl)
{
    return tddl == TDDL_SUCCESS ? TBS_SUCCESS : tddl == TDDL_E_BAD_PARAMETER ? TBS_E_BAD_PARAMETER
         : tddl == TDDL_E_INSUFFICIENT_BUFFER ? TBS_E_INSUFFICIENT_BUFFER : TBS_E_INTERNAL_ERROR;
}

/* A TBS context is pointer-sized, as the service's handles are: the address of its slot in the table. */
static uint32_t tbs_slot(uintptr_t context)
{
    uintptr_t first = (uintptr_t)used[TBS];
    return context >= first && context < first + MAX_HANDLES ? (uint32_t)(context - first) + 1 : 0;
}

uint32_t Tbsi_Context_Create(const uint32_t *version, uintptr_t *context)
{
    uint32_t h;
    if (!version || !context || *version != 1)
        return TBS_E_BAD_PARAMETER;
    if (!device_present())
        return TBS_E_TPM_NOT_FOUND;
    h = handle_new(TBS);
    if (h == INVALID_HANDLE)
        return TBS_E_TOO_MANY_TBS_CONTEXTS;
    *context = (uintptr_t)&used[TBS][h - 1];
    return TBS_SUCCESS;
}

uint32_t Tbsi_Context_Close(uintptr_t context)
{
    return handle_free(TBS, tbs_slot(context)) ? TBS_SUCCESS : TBS_E_INVALID_CONTEXT;
}

uint32_t Tbsip_Submit_Command(uintptr_t context, uint8_t locality, uint32_t priority,
                              const uint8_t *cmd, uint32_t cmdLen, uint8_t *result, uint32_t *resultLen)
{
    if (!handle_ok(TBS, tbs_slot(context)))
        return TBS_E_INVALID_CONTEXT;
    return locality ? TBS_E_BAD_PARAMETER : tbs_result(transmit(cmd, cmdLen, result, resultLen));
}

uint32_t Tbsip_Cancel_Commands(uintptr_t context)
{
    return handle_ok(TBS, tbs_slot(context)) ? tbs_result(control(CMD_CANCEL_TPM_CMD, NULL, 0)) : TBS_E_INVALID_CONTEXT;
}

/* ---- DriverDirect ---- */

uint32_t OpenNamed(const char *name)
{
    return name && device_present() ? handle_new(DIRECT) : INVALID_HANDLE;
}

uint32_t Open(void)
{
    return OpenNamed("");
}

uint32_t Close(uint32_t handle)
{
    return handle_free(DIRECT, handle) ? TDDL_SUCCESS : TDDL_E_ALREADY_CLOSED;
}

/* Returns the length of the answer written to out, 0 when nothing came back. */
uint32_t sendOrd(uint32_t handle, const void *in, uint32_t inLen, void *out, uint32_t outLen)
{
    return handle_ok(DIRECT, handle) && transmit(in, inLen, out, &outLen) == TDDL_SUCCESS ? outLen : 0;
}

int cancel(uint32_t handle)
{
    return handle_ok(DIRECT, handle) && control(CMD_CANCEL_TPM_CMD, NULL, 0) == TDDL_SUCCESS;
}

/* ---- kernel32 ---- */

/* dlopen, or else the entry of the folder that matches the name in another case, as Windows finds it. */
static void *open_any_case(const char *path)
{
    const char *base = strrchr(path, '/') + 1;
    char dir[4096], full[4096];
    void *h = dlopen(path, RTLD_NOW);
    struct dirent *e;
    DIR *d;

    snprintf(dir, sizeof dir, "%.*s", (int)(base - path), path);
    if (h || !(d = opendir(dir)))
        return h;
    while (!h && (e = readdir(d)))
        if (!strcasecmp(e->d_name, base) && snprintf(full, sizeof full, "%s%s", dir, e->d_name) < (int)sizeof full)
            h = dlopen(full, RTLD_NOW);
    closedir(d);
    return h;
}

/* A path with \ or / is taken as written (\ becomes /); a bare name is looked for in the current
   folder, then in the system folder, which is / under Mono. */
void *LoadLibrary(const char *name)
{
    char path[4096], *p;
    int bare = name && !strpbrk(name, "\\/");
    void *h = NULL;

    if (name && snprintf(path, sizeof path, "%s%s", bare ? "./" : "", name) < (int)sizeof path)
    {
        for (p = path; *p; p++)
            if (*p == '\\')
                *p = '/';
        if (!(h = open_any_case(path)) && bare)
            h = open_any_case(path + 1);
    }
    last_error = h ? 0 : 126;           /* ERROR_MOD_NOT_FOUND */
    return h;
}

void *GetProcAddress(void *module, const char *procName)
{
    void *p = module && procName ? dlsym(module, procName) : NULL;
    last_error = p ? 0 : 127;           /* ERROR_PROC_NOT_FOUND */
    return p;
}

int FreeLibrary(void *module)
{
    return module && dlclose(module) == 0;
}

uint32_t GetLastError(void)
{
    return last_error;
}
