/* Stand-in for the camera and its driver smx15m5X.dll: a USB camera, and a Windows DLL that can't
 * be had here. It is not the camera: it keeps the state of plain simulated cameras so that the
 * program and the library run, with every entry point that w_smx15 declares and
 * smx15m5X_SetAllGain. Its frames are a moving scene of colour bars in the GRBG mosaic.
 * SMX15M5X_CAMERAS sets how many cameras are attached (1 when unset). */
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef int BOOL;

#define MAX_CAMERAS 64
#define SENSOR_WIDTH 2592
#define SENSOR_HEIGHT 1944
#define FLASH_SIZE 65536
#define MIN_FREQUENCY 12
#define MAX_FREQUENCY 96
#define MIN_FRAME_RATE 1.0
#define HIGHEST_FRAME_RATE 1e9 /* clamped down to what the clock and the frame allow */
#define MIN_EXPOSURE_MS 0.1
#define MAX_EXPOSURE_MS 1000.0
#define MAX_GAIN 255
#define CAMERA_NAME "smx15m5X stand-in"

enum { Camera_Stopped, Camera_Started, Camera_Snapshot, Camera_SpeedTest };

/* The layouts of w_smx15. */
#pragma pack(push, 1)
typedef struct {
    int32_t StartX, StartY, Width, Height, Decimation, ColorDeep;
    uint8_t MirrorV, MirrorH;
} TFrameParams;

typedef struct {
    uint32_t SensorType, MaxWidth, MaxHeight;
    char CameraName[64];
} TCameraInfo;

typedef struct {
    uint16_t HWModelID, HWVersion;
    uint32_t HWSerial;
    uint16_t FWCVersion, FWAVersion;
    uint8_t Reserved;
} TCameraInfoEx;

typedef struct {
    TFrameParams FrameParams;
    uint16_t Packets;
    uint32_t StreamStats[5];
    uint8_t Masks[4000];
} TFrameInfo;
#pragma pack(pop)

/* What DeviceReset restores. */
typedef struct {
    TFrameParams frame;
    int stream_mode;
    uint32_t frequency;
    double frame_rate, exposure_ms;
    uint32_t gain[4]; /* G1, R, G2, B */
    uint16_t row_black_level;
    BOOL global_reset_release, fix_bad_pixels;
    uint8_t front_led, events;
    uint32_t snapshot_timeout_ms;
    BOOL snapshot_inverted;
    int strobe_start, strobe_end;
    BOOL strobe_inverted, strobe_enabled;
    uint16_t sensor_regs[65536];
    uint32_t frame_number;
    double next_frame_due;
} Settings;

typedef struct {
    int number;
    uint8_t flash[FLASH_SIZE];
    Settings s;
} Camera;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Camera *cameras[MAX_CAMERAS];
static int *handle_camera; /* handle h is index h - 1; -1 once closed */
static int handle_count;

static double now(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static void sleep_for(double seconds)
{
    struct timespec t;
    t.tv_sec = (time_t)seconds;
    t.tv_nsec = (long)((seconds - t.tv_sec) * 1e9);
    nanosleep(&t, NULL);
}

static double clamp(double value, double min, double max)
{
    return value < min ? min : value > max ? max : value;
}

static double max_frame_rate(const Settings *s)
{
    return s->frequency * 1e6 / ((double)s->frame.Width * s->frame.Height);
}

static double exposure_framerate_max_ms(const Settings *s)
{
    return clamp(1000.0 / s->frame_rate, MIN_EXPOSURE_MS, MAX_EXPOSURE_MS);
}

/* Brings the frame rate and the exposure back into their ranges after a change. */
static void settle(Settings *s)
{
    s->frame_rate = clamp(s->frame_rate, MIN_FRAME_RATE, max_frame_rate(s));
    s->exposure_ms = clamp(s->exposure_ms, MIN_EXPOSURE_MS, exposure_framerate_max_ms(s));
}

static void set_defaults(Settings *s)
{
    static const TFrameParams full_frame = { 0, 0, SENSOR_WIDTH, SENSOR_HEIGHT, 1, 8, 0, 0 };
    memset(s, 0, sizeof *s);
    s->frame = full_frame;
    s->frequency = 48;
    s->frame_rate = HIGHEST_FRAME_RATE;
    s->exposure_ms = 10;
    s->gain[0] = s->gain[1] = s->gain[2] = s->gain[3] = 10;
    s->snapshot_timeout_ms = 1000;
    settle(s);
}

static int camera_count(void)
{
    const char *value = getenv("SMX15M5X_CAMERAS");
    int n = value && *value ? atoi(value) : 1;
    return n < 0 ? 0 : n > MAX_CAMERAS ? MAX_CAMERAS : n;
}

/* Takes the lock and gives the camera behind an open handle; without one, it gives NULL unlocked. */
static Camera *lock_camera(int handle)
{
    pthread_mutex_lock(&lock);
    if (handle >= 1 && handle <= handle_count && handle_camera[handle - 1] >= 0)
        return cameras[handle_camera[handle - 1]];
    pthread_mutex_unlock(&lock);
    return NULL;
}

static BOOL unlock(BOOL result)
{
    pthread_mutex_unlock(&lock);
    return result;
}

int smx15m5X_OpenDevice(int DevNum)
{
    int *grown;
    if (DevNum < 0 || DevNum >= camera_count())
        return -1;
    pthread_mutex_lock(&lock);
    if (!cameras[DevNum]) {
        cameras[DevNum] = malloc(sizeof(Camera));
        if (!cameras[DevNum])
            return unlock(-1);
        cameras[DevNum]->number = DevNum;
        memset(cameras[DevNum]->flash, 0xFF, FLASH_SIZE);
        set_defaults(&cameras[DevNum]->s);
    }
    grown = realloc(handle_camera, (handle_count + 1) * sizeof(int));
    if (!grown)
        return unlock(-1);
    handle_camera = grown;
    handle_camera[handle_count++] = DevNum;
    return unlock(handle_count);
}

BOOL smx15m5X_CloseDevice(int hDev)
{
    if (!lock_camera(hDev))
        return 0;
    handle_camera[hDev - 1] = -1;
    return unlock(1);
}

BOOL smx15m5X_CheckId(int H, const char *Buffer, int BufSize)
{
    if (!lock_camera(H))
        return 0;
    return unlock(Buffer && BufSize >= 0 && strnlen(Buffer, BufSize) == strlen(CAMERA_NAME)
                  && memcmp(Buffer, CAMERA_NAME, strlen(CAMERA_NAME)) == 0);
}

BOOL smx15m5X_GetDriverVer(int H, uint8_t *MajorVer, uint8_t *MinorVer, uint8_t *Build, BOOL *Debug)
{
    if (!lock_camera(H))
        return 0;
    *MajorVer = 1;
    *MinorVer = 0;
    *Build = 0;
    *Debug = 0;
    return unlock(1);
}

BOOL smx15m5X_GetUsbSpeed(int H, int *UsbSpeed, uint32_t *RealSpeedMBpS)
{
    if (!lock_camera(H))
        return 0;
    *UsbSpeed = 2; /* high speed */
    *RealSpeedMBpS = 40;
    return unlock(1);
}

BOOL smx15m5X_DeviceReset(int H)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    set_defaults(&cam->s);
    return unlock(1);
}

BOOL smx15m5X_SwitchFrontLED(int H, uint8_t mode)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.front_led = mode;
    return unlock(1);
}

static BOOL flash_access(int H, uint16_t offset, uint8_t *Buffer, int BufSize, BOOL write)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    if (!Buffer || BufSize < 0 || offset + BufSize > FLASH_SIZE)
        return unlock(0);
    if (write)
        memcpy(cam->flash + offset, Buffer, BufSize);
    else
        memcpy(Buffer, cam->flash + offset, BufSize);
    return unlock(1);
}

BOOL smx15m5X_ReadFlash(int H, uint16_t offset, uint8_t *Buffer, int BufSize)
{
    return flash_access(H, offset, Buffer, BufSize, 0);
}

BOOL smx15m5X_WriteFlash(int H, uint16_t offset, uint8_t *Buffer, int BufSize)
{
    return flash_access(H, offset, Buffer, BufSize, 1);
}

BOOL smx15m5X_ReadSensorReg(int H, uint16_t reg, uint16_t *value)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *value = cam->s.sensor_regs[reg];
    return unlock(1);
}

BOOL smx15m5X_WriteSensorReg(int H, uint16_t reg, uint16_t value)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.sensor_regs[reg] = value;
    return unlock(1);
}

BOOL smx15m5X_GetFixBadPixels(int H, BOOL *CorrectBadPixels)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *CorrectBadPixels = cam->s.fix_bad_pixels;
    return unlock(1);
}

BOOL smx15m5X_SetFixBadPixels(int H, BOOL CorrectBadPixels)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.fix_bad_pixels = CorrectBadPixels != 0;
    return unlock(1);
}

BOOL smx15m5X_GetFrameParams(int H, TFrameParams *fparams)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    memcpy(fparams, &cam->s.frame, sizeof(TFrameParams));
    return unlock(1);
}

BOOL smx15m5X_SetFrameParams(int H, const TFrameParams *fparams)
{
    TFrameParams p;
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    memcpy(&p, fparams, sizeof p);
    if (p.StartX < 0 || p.StartY < 0 || p.StartX % 2 || p.StartY % 2 || p.Width < 1 || p.Height < 1)
        return unlock(0);
    if (p.Decimation != 1 && p.Decimation != 2 && p.Decimation != 4 && p.Decimation != 8)
        return unlock(0);
    if (p.ColorDeep < 8 || p.ColorDeep > 16 || p.ColorDeep % 2)
        return unlock(0);
    if (p.StartX + (int64_t)p.Width * p.Decimation > SENSOR_WIDTH
        || p.StartY + (int64_t)p.Height * p.Decimation > SENSOR_HEIGHT)
        return unlock(0);
    cam->s.frame = p;
    settle(&cam->s);
    return unlock(1);
}

BOOL smx15m5X_GetStreamMode(int H, int *StreamMode)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *StreamMode = cam->s.stream_mode;
    return unlock(1);
}

BOOL smx15m5X_SetStreamMode(int H, int StreamMode)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    if (StreamMode < Camera_Stopped || StreamMode > Camera_SpeedTest)
        return unlock(0);
    cam->s.stream_mode = StreamMode;
    cam->s.next_frame_due = now() + 1 / cam->s.frame_rate;
    return unlock(1);
}

BOOL smx15m5X_GetFrameRate(int H, double *FrameRate)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *FrameRate = cam->s.frame_rate;
    return unlock(1);
}

BOOL smx15m5X_GetFrameRateMinMax(int H, double *FrameRateMin, double *FrameRateMax)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *FrameRateMin = MIN_FRAME_RATE;
    *FrameRateMax = max_frame_rate(&cam->s);
    return unlock(1);
}

BOOL smx15m5X_SetFrameRate(int H, double FrameRate, double *FrameRateSet)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.frame_rate = FrameRate;
    settle(&cam->s);
    *FrameRateSet = cam->s.frame_rate;
    return unlock(1);
}

BOOL smx15m5X_SetMinFrameRate(int H)
{
    double applied;
    return smx15m5X_SetFrameRate(H, MIN_FRAME_RATE, &applied);
}

BOOL smx15m5X_SetMaxFrameRate(int H)
{
    double applied;
    return smx15m5X_SetFrameRate(H, HIGHEST_FRAME_RATE, &applied);
}

BOOL smx15m5X_GetRowBlackLevel(int H, uint16_t *level)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *level = cam->s.row_black_level;
    return unlock(1);
}

BOOL smx15m5X_SetRowBlackLevel(int H, uint16_t level)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.row_black_level = level;
    return unlock(1);
}

BOOL smx15m5X_GetGlobalResetRelease(int H, BOOL *level)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *level = cam->s.global_reset_release;
    return unlock(1);
}

BOOL smx15m5X_SetGlobalResetRelease(int H, BOOL level)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.global_reset_release = level != 0;
    return unlock(1);
}

int smx15m5X_GetCameraInfo(int H, TCameraInfo *CamInfo)
{
    TCameraInfo info = { 1, SENSOR_WIDTH, SENSOR_HEIGHT, CAMERA_NAME }; /* colour sensor */
    if (!lock_camera(H))
        return 0;
    memcpy(CamInfo, &info, sizeof info);
    return unlock(1);
}

int smx15m5X_GetCameraInfoEx(int H, TCameraInfoEx *CamInfoEx)
{
    TCameraInfoEx info = { 1, 1, 0, 1, 1, 0 };
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    info.HWSerial = 100001 + cam->number;
    memcpy(CamInfoEx, &info, sizeof info);
    return unlock(1);
}

BOOL smx15m5X_GetFrequency(int H, uint32_t *FrequencyMHz)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *FrequencyMHz = cam->s.frequency;
    return unlock(1);
}

BOOL smx15m5X_SetFrequency(int H, uint32_t FrequencyMHz)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    if (FrequencyMHz < MIN_FREQUENCY || FrequencyMHz > MAX_FREQUENCY)
        return unlock(0);
    cam->s.frequency = FrequencyMHz;
    settle(&cam->s);
    return unlock(1);
}

BOOL smx15m5X_GetExposureMs(int H, double *Exposure)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *Exposure = cam->s.exposure_ms;
    return unlock(1);
}

BOOL smx15m5X_GetExposureMinMaxMs(int H, double *expminms, double *expmaxms)
{
    if (!lock_camera(H))
        return 0;
    *expminms = MIN_EXPOSURE_MS;
    *expmaxms = MAX_EXPOSURE_MS;
    return unlock(1);
}

BOOL smx15m5X_GetExposureFramerateMaxMs(int H, double *expmaxfr)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *expmaxfr = exposure_framerate_max_ms(&cam->s);
    return unlock(1);
}

BOOL smx15m5X_SetExposureMs(int H, double Exposure, double *SetExposure)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.exposure_ms = Exposure;
    settle(&cam->s);
    if (SetExposure)
        *SetExposure = cam->s.exposure_ms;
    return unlock(1);
}

/* The integer family is the same exposure in microseconds. */
BOOL smx15m5X_GetExposure(int H, uint32_t *expint)
{
    double ms;
    if (!smx15m5X_GetExposureMs(H, &ms))
        return 0;
    *expint = (uint32_t)(ms * 1000 + 0.5);
    return 1;
}

BOOL smx15m5X_GetExposureMinMax(int H, uint32_t *expintmin, uint32_t *expintmax)
{
    if (!lock_camera(H))
        return 0;
    *expintmin = (uint32_t)(MIN_EXPOSURE_MS * 1000 + 0.5);
    *expintmax = (uint32_t)(MAX_EXPOSURE_MS * 1000 + 0.5);
    return unlock(1);
}

BOOL smx15m5X_GetExposureFramerateMax(int H, uint64_t *expmaxfrint)
{
    double ms;
    if (!smx15m5X_GetExposureFramerateMaxMs(H, &ms))
        return 0;
    *expmaxfrint = (uint64_t)(ms * 1000 + 0.5);
    return 1;
}

BOOL smx15m5X_SetExposure(int H, uint32_t Exposure)
{
    return smx15m5X_SetExposureMs(H, Exposure / 1000.0, NULL);
}

BOOL smx15m5X_GetGain(int H, uint32_t *G1, uint32_t *R, uint32_t *G2, uint32_t *B)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *G1 = cam->s.gain[0];
    *R = cam->s.gain[1];
    *G2 = cam->s.gain[2];
    *B = cam->s.gain[3];
    return unlock(1);
}

BOOL smx15m5X_SetGain(int H, uint32_t G1, uint32_t R, uint32_t G2, uint32_t B)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    if (G1 > MAX_GAIN || R > MAX_GAIN || G2 > MAX_GAIN || B > MAX_GAIN)
        return unlock(0);
    cam->s.gain[0] = G1;
    cam->s.gain[1] = R;
    cam->s.gain[2] = G2;
    cam->s.gain[3] = B;
    return unlock(1);
}

BOOL smx15m5X_SetAllGain(int H, uint32_t Val)
{
    return smx15m5X_SetGain(H, Val, Val, Val, Val);
}

/* Fills one frame of the scene: eight colour bars at three quarters of full level (white,
 * yellow, cyan, green, magenta, red, blue, black) that move two pixels a frame, in the GRBG
 * mosaic, each channel scaled by the exposure and its gain (10 ms and gain 10 give the bars'
 * level), in 8 bits or in ColorDeep bits for the 16-bit forms. */
static void make_frame(Settings *s, void *buffer, int bytes_per_pixel)
{
    static const uint8_t bars[8][3] = { /* R, G, B */
        { 191, 191, 191 }, { 191, 191, 0 }, { 0, 191, 191 }, { 0, 191, 0 },
        { 191, 0, 191 }, { 191, 0, 0 }, { 0, 0, 191 }, { 0, 0, 0 } };
    static const int colour_of_channel[4] = { 1, 0, 1, 2 }; /* G1, R, G2, B */
    int width = s->frame.Width, height = s->frame.Height, x, y;
    unsigned bar_width = width >= 8 ? width / 8 : 1, shift = s->frame_number * 2u;
    double top = bytes_per_pixel == 1 ? 255 : (1 << s->frame.ColorDeep) - 1, scale[4];
    for (x = 0; x < 4; x++)
        scale[x] = s->exposure_ms * s->gain[x] / 100.0 * top / 255.0;
    for (y = 0; y < height; y++)
        for (x = 0; x < width; x++) {
            int channel = y % 2 == 0 ? (x % 2 == 0 ? 0 : 1) : (x % 2 == 0 ? 3 : 2);
            const uint8_t *bar = bars[((unsigned)x + shift) / bar_width % 8];
            double value = clamp(bar[colour_of_channel[channel]] * scale[channel], 0, top);
            if (bytes_per_pixel == 1)
                ((uint8_t *)buffer)[(size_t)y * width + x] = (uint8_t)value;
            else
                ((uint16_t *)buffer)[(size_t)y * width + x] = (uint16_t)value;
        }
    s->frame_number++;
}

/* Gives the next frame. With wait, it waits for it at the frame rate; without, it gives false
 * where no new frame is due. In snapshot mode the trigger input idles low and nothing pulses it,
 * so a frame comes at once only with Inverted set; else the wait lasts the snapshot's timeout. */
static BOOL grab(int H, void *Buffer, int BufSize, int bytes_per_pixel, BOOL wait)
{
    for (;;) {
        double pause, t;
        Settings *s;
        Camera *cam = lock_camera(H);
        if (!cam)
            return 0;
        s = &cam->s;
        if (!Buffer || s->stream_mode == Camera_Stopped
            || BufSize < (int64_t)s->frame.Width * s->frame.Height * bytes_per_pixel)
            return unlock(0);
        if (s->stream_mode == Camera_Snapshot) {
            if (s->snapshot_inverted) {
                make_frame(s, Buffer, bytes_per_pixel);
                return unlock(1);
            }
            pause = s->snapshot_timeout_ms / 1000.0;
            unlock(0);
            if (wait)
                sleep_for(pause);
            return 0;
        }
        t = now();
        if (t >= s->next_frame_due) {
            make_frame(s, Buffer, bytes_per_pixel);
            s->next_frame_due += 1 / s->frame_rate;
            if (s->next_frame_due < t)
                s->next_frame_due = t + 1 / s->frame_rate;
            return unlock(1);
        }
        pause = s->next_frame_due - t;
        unlock(0);
        if (!wait)
            return 0;
        sleep_for(pause);
    }
}

BOOL smx15m5X_GetFrame16(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 2, 1); }
BOOL smx15m5X_GetFrameEx16(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 2, 1); }
BOOL smx15m5X_GetFrameReady16(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 2, 0); }
BOOL smx15m5X_GetFrameReadyEx16(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 2, 0); }
BOOL smx15m5X_GetFrame8(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 1, 1); }
BOOL smx15m5X_GetFrameEx8(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 1, 1); }
BOOL smx15m5X_GetFrameReady8(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 1, 0); }
BOOL smx15m5X_GetFrameReadyEx8(int H, void *Buffer, int BufSize) { return grab(H, Buffer, BufSize, 1, 0); }

BOOL smx15m5X_GetSnapshotParams(int H, uint32_t *TimeoutMs, BOOL *Inverted)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *TimeoutMs = cam->s.snapshot_timeout_ms;
    *Inverted = cam->s.snapshot_inverted;
    return unlock(1);
}

BOOL smx15m5X_SetSnapshotParams(int H, uint32_t TimeoutMs, BOOL Inverted)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.snapshot_timeout_ms = TimeoutMs;
    cam->s.snapshot_inverted = Inverted != 0;
    return unlock(1);
}

BOOL smx15m5X_GetStrobeParams(int H, int *StrobeStart, int *StrobeEnd, BOOL *Inverted, BOOL *Enabled)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *StrobeStart = cam->s.strobe_start;
    *StrobeEnd = cam->s.strobe_end;
    *Inverted = cam->s.strobe_inverted;
    *Enabled = cam->s.strobe_enabled;
    return unlock(1);
}

BOOL smx15m5X_SetStrobeParams(int H, int StrobeStart, int StrobeEnd, BOOL Inverted, BOOL Enabled)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.strobe_start = StrobeStart;
    cam->s.strobe_end = StrobeEnd;
    cam->s.strobe_inverted = Inverted != 0;
    cam->s.strobe_enabled = Enabled != 0;
    return unlock(1);
}

BOOL smx15m5X_GetEventsState(int H, uint8_t *bits)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    *bits = cam->s.events;
    return unlock(1);
}

BOOL smx15m5X_SetEventsState(int H, uint8_t bits, uint8_t mask)
{
    Camera *cam = lock_camera(H);
    if (!cam)
        return 0;
    cam->s.events = (uint8_t)((cam->s.events & ~mask) | (bits & mask));
    return unlock(1);
}

BOOL smx15m5X_CheckEventsState(const TFrameInfo *FrameInfo, uint8_t bits, uint8_t mask)
{
    return FrameInfo && (FrameInfo->Masks[0] & mask) == (bits & mask);
}
