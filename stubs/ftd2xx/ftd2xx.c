/*
 * Stand-in for FTD2XX.DLL, FTDI's D2XX USB driver, and for the devices that the programs open
 * through it by their description:
 *   "Brineto PC+"      the CNC controller that 011_ElveTro's Driver drives (MainModule.vb protocol)
 *   "Brineto Remote+"  the USB remote key pad of 013_RadRemote and of ElveTro's Driver
 *   "Brineto PC-Pro"   the board that 012_JalreRio's Driver drives (its Simulator's register model)
 * Each device is a section below with its own reset, write and tick functions and a line in
 * Devices[]; another device goes in a section of its own.
 * Built by stubs/ftd2xx/ftd2xx.csproj (gcc -shared -fPIC) as libftd2xx.so, which Mono loads for
 * FTD2XX.DLL through the <dllmap> in the using assembly's .dll.config.
 *
 * Environment (each optional):
 *   FTD2XX_STUB_INPUTS  a file "inputs power alarm", read while the controller is open: its 16
 *                       input pins (default 65535: all pulled up), power 1 or 0 (default 1), the
 *                       axes whose drive is in alarm (X1=1 X2=2 Y=4 Z=8, default 0)
 *   FTD2XX_STUB_KEYS    a file that the key pad reads: key bytes appended to it as numbers (for
 *                       example "133 0") are sent as they arrive
 *   FTD2XX_STUB_EEPROM  a file that keeps the controller memory (256 words) between runs
 *   FTD2XX_STUB_SERIAL  the controller's serial number (default 1001)
 *   FTD2XX_STUB_FLASH   a file that keeps the PC-Pro's flash (25 slots of 12 bytes) between runs
 */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

enum { FT_OK, FT_INVALID_HANDLE, FT_DEVICE_NOT_FOUND, FT_DEVICE_NOT_OPENED };
#define FT_OPEN_BY_DESCRIPTION 2
#define TICK_MS 5
#define RX_SIZE 65536

typedef struct Device {
    const char *description;
    void (*reset)(struct Device *);
    void (*write)(struct Device *, const unsigned char *, int);
    void (*tick)(struct Device *, double seconds);
    int open, rx_count;
    unsigned char rx[RX_SIZE]; /* bytes waiting for the PC */
} Device;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static void put(Device *d, const unsigned char *bytes, int n)
{
    if (d->rx_count + n > RX_SIZE) return;
    memcpy(d->rx + d->rx_count, bytes, n);
    d->rx_count += n;
}

/* ---- "Brineto PC+": the controller ------------------------------------------------------------
 * From the PC: after a reset, the byte 0xA5, then 16-bit words (low byte first). A word with
 * P_N is an immediate command: its code in the high bits, a value in the low ones, and for some
 * codes data words after it. Queue words stay below P_N: velocity, X/Y/Z steps (P_StepMinus is
 * the sign), and the length, which ends a chunk. The chunks run one after another at
 * pulse rate * velocity / 1024 length units a second, times (limit + 1) / 1024 of P_XYZVelocity.
 * To the PC: 4-byte records: SE code, information number, 16-bit value. */
#define P_N 0x8000
#define P_XYZVelocity 0x9000
#define P_XVelocity 0x9400
#define P_JogX 0xB400
#define P_PulseRate 0xD000
#define P_OutPort1 0xE000
#define P_DA 0xE800
#define P_ServoOn 0xEE00
#define P_StopXYZ 0xF000
#define P_StopZI 0xF006
#define P_EEPROM 0xF01E
#define P_EEPROM2 0xF01F
#define P_ResetAxes 0xF028
#define P_QueueVelocity 0x0000
#define P_QueueXStep 0x1000
#define P_QueueLength 0x7000
#define P_StepMinus 0x800
#define SE_InPort 1
#define SE_Stop 2
#define SE_OutPorts 3
#define SE_XYZRunning 5
#define SE_Jogging 7
#define SE_Reset 10
#define SE_EEPROM 11 /* a memory word: information number = address */
#define SE_OutPort1 0
#define SE_DA1 4
#define MICRO_EMERGENCY 1024
#define EE_CLEAR 0xF0 /* the answer to a clear code: this stand-in holds no factory secret */
#define QUEUE 1024

typedef struct { int velocity, step[3], length; } Chunk;

static struct {
    int synced, low, have_low;
    int command, need, args[2], nargs;
    Chunk building, queue[QUEUE], run;
    int head, count, running, stopping, done, last_velocity;
    double fraction;
    int pulse_rate, limit, jog[4], jog_direction[4], jog_velocity[4];
    double jog_fraction[4];
    int out1, da, servo, alarm, alarm_input, inputs, power, micro;
    double since_inputs;
} pc;
static unsigned short eeprom[256]; /* kept over resets, and in FTD2XX_STUB_EEPROM if named */
static int eeprom_loaded;

static void record(Device *d, int code, int information, int value)
{
    unsigned char r[4] = { code, information, value & 0xFF, (value >> 8) & 0xFF };
    put(d, r, 4);
}

static void pc_memory(int save)
{
    const char *name = getenv("FTD2XX_STUB_EEPROM");
    FILE *f;
    if (!name || !(f = fopen(name, save ? "wb" : "rb"))) return;
    if (save) fwrite(eeprom, sizeof eeprom, 1, f);
    else if (fread(eeprom, sizeof eeprom, 1, f) != 1) memset(eeprom, 0, sizeof eeprom);
    fclose(f);
}

/* Inputs, power and drive alarms come from FTD2XX_STUB_INPUTS; an alarm stays until P_ResetAxes. */
static void pc_inputs(Device *d, int report)
{
    const char *name = getenv("FTD2XX_STUB_INPUTS");
    int inputs = 0xFFFF, power = 1, alarm = 0, micro;
    FILE *f = name ? fopen(name, "r") : NULL;
    if (f) {
        if (fscanf(f, "%i %i %i", &inputs, &power, &alarm) < 1) inputs = 0xFFFF;
        fclose(f);
    }
    pc.alarm_input = alarm;
    pc.alarm |= alarm;
    micro = (pc.servo & ~pc.alarm & 63) | (power ? 0 : MICRO_EMERGENCY);
    if (report && (inputs & 0xFFFF) != pc.inputs) record(d, SE_InPort, 0, inputs);
    if (report && micro != pc.micro) record(d, SE_InPort, 1, micro);
    pc.inputs = inputs & 0xFFFF;
    pc.micro = micro;
}

static void pc_stop_path(Device *d)
{
    pc.count = 0;
    pc.running = pc.stopping = 0;
    pc.last_velocity = 0;
    record(d, SE_Stop, 0, 1);
}

static void pc_reset(Device *d)
{
    memset(&pc, 0, sizeof pc);
    pc.pulse_rate = 10000;
    pc.limit = 0x3FF;
    if (!eeprom_loaded++) pc_memory(0);
}

/* P_JogX, P_JogY, P_JogZ (and the velocities) are 0x400 apart: X is 1, Y 2, Z 3; else 0. */
static int jog_axis(int w, int first)
{
    int group = w & 0xFC00;
    return group >= first && group <= first + 0x800 ? (group - first) / 0x400 + 1 : 0;
}

static void pc_command(Device *d, int w, int *args)
{
    int axis, value = w & 0x3FF, address = args[0] & 0xFF;
    if (w == P_StopXYZ) {
        if (args[0] || !pc.running) pc_stop_path(d);
        else { pc.count = 0; pc.stopping = 1; } /* ends the chunk it runs */
    } else if (w == P_StopXYZ + 1 || w == P_StopXYZ + 2 || w == P_StopXYZ + 3 || w == P_StopZI) {
        axis = w == P_StopZI ? 3 : w - P_StopXYZ;
        if (pc.jog[axis]) { pc.jog[axis] = 0; record(d, SE_Stop, w - P_StopXYZ, 1); }
    } else if (w == P_EEPROM) {
        record(d, SE_EEPROM, address, address == EE_CLEAR ? 0 : eeprom[address]);
    } else if (w == P_EEPROM2) {
        if (address != EE_CLEAR) eeprom[address] = args[1];
        pc_memory(1);
        record(d, SE_EEPROM, address, eeprom[address]);
    } else if (w == P_ResetAxes) {
        pc.alarm = pc.alarm_input;
        pc_inputs(d, 1);
    } else if ((axis = jog_axis(w, P_JogX))) {
        pc.jog[axis] = args[0] | args[1] << 16;
        pc.jog_direction[axis] = (w & 1) ? -1 : 1;
    } else if ((w & 0xFC00) == P_XYZVelocity) {
        pc.limit = value;
    } else if ((axis = jog_axis(w, P_XVelocity))) {
        pc.jog_velocity[axis] = value;
    } else if ((w & 0xFC00) == P_PulseRate) {
        pc.pulse_rate = value ? value * 100 : 100;
    } else if ((w & 0xFE00) == P_OutPort1) {
        pc.out1 = w & 0x1FF;
        record(d, SE_OutPorts, SE_OutPort1, pc.out1);
    } else if ((w & 0xFC00) == P_DA) {
        pc.da = value;
        record(d, SE_OutPorts, SE_DA1, pc.da);
    } else if ((w & 0xFE00) == P_ServoOn) {
        pc.servo = w & 63;
        pc_inputs(d, 1);
    }
    /* the home pins, the Z detector and the acceleration are taken and not used here */
}

static void pc_word(Device *d, int w)
{
    if (pc.need) {
        pc.args[pc.nargs++] = w;
        if (--pc.need == 0) pc_command(d, pc.command, pc.args);
    } else if (w & P_N) {
        pc.command = w; pc.nargs = 0;
        if (w >= P_StopXYZ && w <= P_StopZI) pc.need = 1;
        else if (w == P_EEPROM) pc.need = 1;
        else if (w == P_EEPROM2) pc.need = 2;
        else if (jog_axis(w, P_JogX)) pc.need = 2;
        else pc_command(d, w, pc.args);
    } else {
        int code = w & 0xF000, step = (w & P_StepMinus) ? -(w & 0x7FF) : (w & 0x7FF);
        if (code == P_QueueVelocity) pc.building.velocity = w & 0xFFF;
        else if (code >= P_QueueXStep && code <= P_QueueXStep + 0x2000) pc.building.step[(code - P_QueueXStep) >> 12] = step;
        else if (code == P_QueueLength && pc.count < QUEUE) {
            pc.building.length = w & 0xFFF;
            pc.queue[(pc.head + pc.count++) % QUEUE] = pc.building;
        }
    }
}

static void pc_write(Device *d, const unsigned char *bytes, int n)
{
    for (int i = 0; i < n; i++) {
        if (!pc.synced) {
            if (bytes[i] != 0xA5) continue;
            pc.synced = 1;
            pc_inputs(d, 0);
            record(d, SE_Reset, 0, getenv("FTD2XX_STUB_SERIAL") ? atoi(getenv("FTD2XX_STUB_SERIAL")) : 1001);
            record(d, SE_InPort, 0, pc.inputs);
            record(d, SE_InPort, 1, pc.micro);
            record(d, SE_OutPorts, SE_OutPort1, pc.out1);
            record(d, SE_OutPorts, SE_DA1, pc.da);
        } else if (pc.have_low) {
            pc.have_low = 0;
            pc_word(d, pc.low | bytes[i] << 8);
        } else {
            pc.low = bytes[i];
            pc.have_low = 1;
        }
    }
}

static void pc_tick(Device *d, double seconds)
{
    double budget = seconds;
    int ticks = 0;
    if (!pc.synced) return;
    if ((pc.since_inputs += seconds) >= 0.1) { pc.since_inputs = 0; pc_inputs(d, 1); }
    /* the path: each chunk starts at the speed the last one ended with and ends at its own */
    while (budget > 0 && (pc.running || pc.count)) {
        if (!pc.running) {
            pc.run = pc.queue[pc.head];
            pc.head = (pc.head + 1) % QUEUE; pc.count--;
            pc.running = 1; pc.done = 0;
        }
        double velocity = (pc.last_velocity + pc.run.velocity) / 2.0;
        double rate = pc.pulse_rate * (velocity < 1 ? 1 : velocity) / 1024.0 * (pc.limit + 1) / 1024.0;
        double need = (pc.run.length - pc.done - pc.fraction) / rate;
        if (need <= budget) {
            ticks += pc.run.length - pc.done;
            budget -= need;
            pc.fraction = 0; pc.running = 0;
            pc.last_velocity = pc.run.velocity;
            if (pc.stopping) { record(d, SE_XYZRunning, 0, ticks); ticks = 0; pc_stop_path(d); }
        } else {
            pc.fraction += budget * rate;
            int n = (int)pc.fraction;
            pc.fraction -= n; pc.done += n; ticks += n;
            budget = 0;
        }
    }
    if (!pc.running && !pc.count) pc.last_velocity = 0;
    if (ticks) record(d, SE_XYZRunning, 0, ticks);
    /* the jogs */
    for (int axis = 1; axis <= 3; axis++) {
        if (!pc.jog[axis]) continue;
        pc.jog_fraction[axis] += seconds * pc.pulse_rate * (pc.jog_velocity[axis] ? pc.jog_velocity[axis] : 1) / 1024.0;
        int n = (int)pc.jog_fraction[axis];
        if (n > pc.jog[axis]) n = pc.jog[axis];
        pc.jog_fraction[axis] -= n;
        pc.jog[axis] -= n;
        if (n) record(d, SE_Jogging, axis, pc.jog_direction[axis] * n);
        if (!pc.jog[axis]) record(d, SE_Stop, axis, 0);
    }
}

/* ---- "Brineto Remote+": the key pad ----------------------------------------------------------
 * It sends one byte a key change: group in bits 7-6, key in bits 5-0, 0 when released. The bytes
 * are the numbers appended to the file FTD2XX_STUB_KEYS; keys before the device opened are gone. */
static long pad_offset;

static void pad_reset(Device *d)
{
    const char *name = getenv("FTD2XX_STUB_KEYS");
    FILE *f = name ? fopen(name, "r") : NULL;
    pad_offset = 0;
    if (f) { fseek(f, 0, SEEK_END); pad_offset = ftell(f); fclose(f); }
}

static void pad_write(Device *d, const unsigned char *bytes, int n) { }

static void pad_tick(Device *d, double seconds)
{
    const char *name = getenv("FTD2XX_STUB_KEYS");
    char text[4096], *p, *end;
    FILE *f = name ? fopen(name, "r") : NULL;
    if (!f) return;
    fseek(f, 0, SEEK_END);
    if (ftell(f) < pad_offset) pad_offset = 0;
    fseek(f, pad_offset, SEEK_SET);
    size_t n = fread(text, 1, sizeof text - 1, f);
    fclose(f);
    text[n] = 0;
    /* only numbers that a space or line end has closed */
    for (p = text; ; p = end) {
        long value = strtol(p, &end, 0);
        if (end == p || !*end) break;
        unsigned char key = (unsigned char)value;
        put(d, &key, 1);
        while (*end == ' ' || *end == '\n' || *end == '\r' || *end == '\t' || *end == ',') end++;
        pad_offset += end - p;
    }
}

/* ---- "Brineto PC-Pro": the board of JalreRio.Driver ------------------------------------------
 * The register model of JalreRio's Simulator. From the PC: register/value byte pairs; a register
 * with 0x80 queues a motion entry and 0x40 ends a step (0.5 ms): pulse counts in registers 0..7,
 * directions in register 8 (bit set: positive). Other pairs set the register at once; register
 * 127 runs a command: 128 reset, 30 abort, and the board's 6 clock, 7 set clock, 10 identity
 * (argument 1: tag + 1), 60/70 read/write a flash slot, 80 registration. Data are registers
 * 40..51, the request number 52, the argument 53, the memory type 54.
 * To the PC, every 20 ms: 64 bytes, outputs enabled as ready axes in 4, board flags in 5 (time
 * locks kept), the executed step in 32..35, the answer in 40..51 with its request number in 52.
 * It knows no registration code: every code is refused and memory access is never granted, so
 * the clock cannot be set. */
#define PP_QUEUE 32768

static struct {
    unsigned char o[128], in[64], queue[PP_QUEUE];
    unsigned write, read, count, index;
    int odd, pulse[8];
    double steps, since_frame;
} pp;
static unsigned char pp_flash[25][12];
static int pp_tag, pp_flash_loaded;

static void pp_memory(int save)
{
    const char *name = getenv("FTD2XX_STUB_FLASH");
    FILE *f;
    if (!name || !(f = fopen(name, save ? "wb" : "rb"))) return;
    if (save) fwrite(pp_flash, sizeof pp_flash, 1, f);
    else if (fread(pp_flash, sizeof pp_flash, 1, f) != 1) memset(pp_flash, 0, sizeof pp_flash);
    fclose(f);
}

static void pp_reset(Device *d)
{
    memset(&pp, 0, sizeof pp);
    pp.write = pp.read = pp.count = pp.index = 1;
    pp.odd = -1;
    if (!pp_flash_loaded++) pp_memory(0);
}

static void pp_command(int code)
{
    unsigned char a[12] = { 0 }, *o = pp.o;
    time_t now = time(NULL);
    struct tm *t = localtime(&now);
    int serial = getenv("FTD2XX_STUB_SERIAL") ? atoi(getenv("FTD2XX_STUB_SERIAL")) : 1001;
    switch (code) {
    case 128: pp_reset(NULL); return;
    case 30: pp.write = pp.read; pp.count = pp.index; return;
    case 6: case 7:
        a[0] = t->tm_sec; a[1] = t->tm_min; a[2] = t->tm_hour; a[3] = t->tm_mday; a[4] = t->tm_mon + 1;
        a[5] = (t->tm_year + 1900) & 0xFF; a[6] = (t->tm_year + 1900) >> 8;
        break;
    case 10:
        if (o[53] == 1) pp_tag++;
        a[0] = serial; a[1] = serial >> 8; a[2] = serial >> 16; a[3] = serial >> 24;
        a[4] = 15; a[5] = 1; a[6] = 2024 & 0xFF; a[7] = 2024 >> 8; /* product date */
        a[8] = pp_tag; a[9] = pp_tag >> 8;
        break;
    case 60: if (o[54] == 0 && o[53] < 25) memcpy(a, pp_flash[o[53]], 12); break;
    case 70: if (o[54] == 0 && o[53] < 25) { memcpy(pp_flash[o[53]], o + 40, 12); pp_memory(1); } break;
    case 80: break; /* no code is known: a[0] = 0 */
    default: return;
    }
    memcpy(pp.in + 40, a, 12);
    pp.in[52] = o[52];
}

static void pp_write(Device *d, const unsigned char *bytes, int n)
{
    for (int i = 0; i < n; i++) {
        if (pp.odd < 0) { pp.odd = bytes[i]; continue; }
        int r = pp.odd, v = bytes[i];
        pp.odd = -1;
        if (r & 0x80) {
            pp.queue[pp.write] = r;
            pp.queue[(pp.write + 1) % PP_QUEUE] = v;
            pp.write = (pp.write + 2) % PP_QUEUE;
            if (r & 0x40) pp.count++;
        } else {
            pp.o[r] = v;
            if (r == 127) { pp_command(v); pp.o[127] = 0; }
        }
    }
}

static void pp_tick(Device *d, double seconds)
{
    int fl;
    /* 2000 steps a second, as long as steps are queued */
    for (pp.steps += seconds * 2000; pp.steps >= 1 && pp.index != pp.count; pp.steps--) {
        do {
            fl = pp.queue[pp.read];
            pp.o[fl & 0x3F] = pp.queue[(pp.read + 1) % PP_QUEUE];
            pp.read = (pp.read + 2) % PP_QUEUE;
        } while (!(fl & 0x40));
        pp.index++;
        for (int axis = 0; axis < 8; axis++)
            pp.pulse[axis] += (pp.o[8] >> axis & 1) ? pp.o[axis] : -pp.o[axis];
    }
    if (pp.index == pp.count) pp.steps = 0;
    if ((pp.since_frame += seconds) < 0.02) return;
    pp.since_frame = 0;
    pp.in[4] = pp.o[9];
    pp.in[5] = 0x20;
    for (int i = 0; i < 4; i++) pp.in[32 + i] = pp.index >> 8 * i;
    put(d, pp.in, 64);
}

/* ---- the D2XX functions ---------------------------------------------------------------------- */
static Device Devices[] = {
    { "Brineto PC+", pc_reset, pc_write, pc_tick },
    { "Brineto Remote+", pad_reset, pad_write, pad_tick },
    { "Brineto PC-Pro", pp_reset, pp_write, pp_tick },
};
#define DEVICE_COUNT (int)(sizeof Devices / sizeof Devices[0])

/* Runs the open devices every TICK_MS; it ends when none is open. */
static pthread_t thread;
static int ticking;

static void *ticker(void *unused)
{
    struct timespec last, now;
    int open = 1;
    clock_gettime(CLOCK_MONOTONIC, &last);
    while (open) {
        usleep(TICK_MS * 1000);
        clock_gettime(CLOCK_MONOTONIC, &now);
        double seconds = (now.tv_sec - last.tv_sec) + (now.tv_nsec - last.tv_nsec) / 1e9;
        last = now;
        pthread_mutex_lock(&lock);
        open = 0;
        for (int i = 0; i < DEVICE_COUNT; i++)
            if (Devices[i].open) { open = 1; Devices[i].tick(&Devices[i], seconds); }
        ticking = open;
        pthread_mutex_unlock(&lock);
    }
    return NULL;
}

static void __attribute__((destructor)) unload(void)
{
    pthread_mutex_lock(&lock);
    for (int i = 0; i < DEVICE_COUNT; i++) Devices[i].open = 0;
    pthread_mutex_unlock(&lock);
    if (thread) pthread_join(thread, NULL);
}

static Device *device(int handle)
{
    return handle >= 1 && handle <= DEVICE_COUNT && Devices[handle - 1].open ? &Devices[handle - 1] : NULL;
}

int FT_OpenEx(const char *argument, int flags, int *handle)
{
    int result = FT_DEVICE_NOT_FOUND;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < DEVICE_COUNT; i++) {
        if (!(flags & FT_OPEN_BY_DESCRIPTION) || strcmp(argument, Devices[i].description)) continue;
        if (Devices[i].open) { result = FT_DEVICE_NOT_OPENED; break; }
        Devices[i].open = 1;
        Devices[i].rx_count = 0;
        Devices[i].reset(&Devices[i]);
        *handle = i + 1;
        result = FT_OK;
        if (!ticking) {
            if (thread) pthread_join(thread, NULL);
            ticking = 1;
            pthread_create(&thread, NULL, ticker, NULL);
        }
    }
    pthread_mutex_unlock(&lock);
    return result;
}

#define WITH_DEVICE(body) \
    Device *d; int result = FT_OK; \
    pthread_mutex_lock(&lock); \
    if (!(d = device(handle))) result = FT_INVALID_HANDLE; else { body; } \
    pthread_mutex_unlock(&lock); \
    return result;

int FT_Close(int handle) { WITH_DEVICE(d->open = 0) }
int FT_ResetDevice(int handle) { WITH_DEVICE(d->reset(d)) }
int FT_Purge(int handle, int mask) { WITH_DEVICE(if (mask & 1) d->rx_count = 0) }
int FT_SetTimeouts(int handle, int read_timeout, int write_timeout) { WITH_DEVICE() }
int FT_SetUSBParameters(int handle, int in_size, int out_size) { WITH_DEVICE() }
int FT_GetQueueStatus(int handle, int *rx_bytes) { WITH_DEVICE(*rx_bytes = d->rx_count) }

int FT_Write(int handle, const unsigned char *buffer, int size, int *written)
{
    WITH_DEVICE(d->write(d, buffer, size); *written = size)
}

int FT_Read(int handle, unsigned char *buffer, int size, int *returned)
{
    WITH_DEVICE(
        int n = size < d->rx_count ? size : d->rx_count;
        memcpy(buffer, d->rx, n);
        memmove(d->rx, d->rx + n, d->rx_count - n);
        d->rx_count -= n;
        *returned = n)
}
