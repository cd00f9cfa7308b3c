/* Stand-in for inpout32.dll, the Windows port-I/O driver (Inp32, Out32) through which J2Health
 * reads the terminal's chips. It is no driver: it models the chips as the monitor forms drive
 * them, holding the values of the device-state file named by J2_DEVICE_STATE (format in
 * README.md) and what the program writes. The file is read again when it changes. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static unsigned char sio_global[0x30], sio_ldn[256][256], hwm[8][256], smbus[128][256], ec[256];
static unsigned char smbus_present[128];
static unsigned sio_key;
static int sio_config, sio_index, hwm_bank, hwm_index;
static int smb_status, smb_command, smb_address, smb_data;
static int ec_state, ec_index, ec_out, ec_obf, ec_busy, ec_busy_reads;
static char state_path[4096];
static struct stat state_stat;

/* Super I/O registers below 0x30 are global; the others belong to the logical device in 07. */
static unsigned char *sio_reg(int reg)
{
    return reg < 0x30 ? &sio_global[reg] : &sio_ldn[sio_global[7]][reg];
}

static void load_state(void)
{
    const char *path = getenv("J2_DEVICE_STATE");
    struct stat st;
    char line[256], kind[16];
    unsigned a, b, c;
    FILE *f;

    if (!path || stat(path, &st) != 0)
        return;
    if (strcmp(path, state_path) == 0 && st.st_size == state_stat.st_size
        && st.st_mtim.tv_sec == state_stat.st_mtim.tv_sec && st.st_mtim.tv_nsec == state_stat.st_mtim.tv_nsec)
        return;
    if (strcmp(path, state_path) != 0) {
        /* Another state file is another terminal: its chips start afresh. */
        memset(sio_global, 0, sizeof sio_global); memset(sio_ldn, 0, sizeof sio_ldn);
        memset(hwm, 0, sizeof hwm); memset(smbus, 0, sizeof smbus); memset(ec, 0, sizeof ec);
        memset(smbus_present, 0, sizeof smbus_present);
        sio_key = sio_config = sio_index = hwm_bank = hwm_index = 0;
        smb_status = smb_command = smb_address = smb_data = 0;
        ec_state = ec_index = ec_out = ec_obf = ec_busy = ec_busy_reads = 0;
        snprintf(state_path, sizeof state_path, "%s", path);
    }
    state_stat = st;
    if (!(f = fopen(path, "r")))
        return;
    while (fgets(line, sizeof line, f)) {
        int n = sscanf(line, "%15s %x %x %x", kind, &a, &b, &c);
        if (n == 4 && strcmp(kind, "sio") == 0)
            *(b < 0x30 ? &sio_global[b] : &sio_ldn[a & 0xFF][b & 0xFF]) = c;
        else if (n == 4 && strcmp(kind, "hwm") == 0)
            hwm[a & 7][b & 0xFF] = c;
        else if (n == 4 && strcmp(kind, "smbus") == 0) {
            smbus[a & 0x7F][b & 0xFF] = c;
            smbus_present[a & 0x7F] = 1;
        } else if (n >= 3 && strcmp(kind, "ec") == 0)
            ec[a & 0xFF] = b;
        else if (n >= 2 && strcmp(kind, "ecbusy") == 0)
            ec_busy = a;
    }
    fclose(f);
}

/* The hardware monitor's base address, from logical device 4's registers 60 and 61. */
static int hwm_base(void)
{
    return sio_ldn[4][0x60] << 8 | sio_ldn[4][0x61];
}

int Inp32(int port)
{
    int base, value;

    load_state();
    base = hwm_base();
    if (port == 0x2F)
        return sio_config ? *sio_reg(sio_index) : 0xFF;
    if (base && port == base + 5)
        return hwm_index;
    if (base && port == base + 6) {
        value = hwm_index == 0x4E ? hwm_bank : hwm[hwm_bank][hwm_index];
        hwm_index = (hwm_index + 1) & 0xFF;
        return value;
    }
    switch (port) {
    case 0x500: return smb_status;
    case 0x503: return smb_command;
    case 0x504: return smb_address;
    case 0x505: return smb_data;
    case 0x62:
        ec_obf = 0;
        return ec_out;
    case 0x66:
        value = ec_obf;
        if (ec_busy_reads > 0) {
            ec_busy_reads--;
            value |= 2;
        }
        return value;
    }
    return 0xFF;
}

void Out32(int port, int value)
{
    int base;

    load_state();
    base = hwm_base();
    value &= 0xFF;
    if (port == 0x2E) {
        if (sio_config)
            sio_index = value;
        else if ((sio_key = sio_key << 8 | value) == 0x87015555)
            sio_config = 1;
    } else if (port == 0x2F) {
        if (sio_config)
            *sio_reg(sio_index) = value;
    } else if (base && port == base + 5) {
        hwm_index = value;
    } else if (base && port == base + 6) {
        if (hwm_index == 0x4E)
            hwm_bank = value & 7;
        else
            hwm[hwm_bank][hwm_index] = value;
    } else if (port == 0x500) {
        smb_status &= ~value;
    } else if (port == 0x502) {
        if (value == 0x48) {
            /* A byte-data read from the slave named by the address; bit 0 is the read bit. */
            if (smbus_present[smb_address >> 1]) {
                smb_data = smbus[smb_address >> 1][smb_command];
                smb_status |= 2;
            } else
                smb_status |= 4;
        }
    } else if (port == 0x503) {
        smb_command = value;
    } else if (port == 0x504) {
        smb_address = value;
    } else if (port == 0x505) {
        smb_data = value;
    } else if (port == 0x66) {
        ec_state = value == 0x80 ? 1 : value == 0x81 ? 2 : 0;
    } else if (port == 0x62) {
        if (ec_state == 1) {
            ec_out = ec[value];
            ec_obf = 1;
            ec_state = 0;
        } else if (ec_state == 2) {
            ec_index = value;
            ec_state = 3;
        } else if (ec_state == 3) {
            /* The controller stays busy for ecbusy status reads after a written byte. */
            ec[ec_index] = value;
            ec_busy_reads = ec_busy;
            ec_state = 0;
        }
    }
}
