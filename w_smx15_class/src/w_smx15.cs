/*
 * Declares a P/Invoke binding to the native library smx15m5X.dll. It mirrors the library's enums
 * and packed structs, then exposes its exported functions as static extern methods. The int
 * returned by smx15m5X_OpenDevice is passed as the first argument (hDev or H) to the other calls,
 * and smx15m5X_CloseDevice takes it back at the end. Most entry points return a bool status; the
 * two camera-info calls return int instead. Struct layouts and enum values must match the native
 * side byte for byte, because they are copied across the call boundary as-is.
 */
using System;
using System.Runtime.InteropServices;

namespace w_smx15_class
{
    /// <summary>
    /// Holds no fields or instance members, only nested types and static externs, so creating an
    /// instance gives no added behaviour.
    /// </summary>
    public class w_smx15
    {
        /// <summary>
        /// Explicit values 0 to 3 are sent as the enum's underlying int by smx15m5X_SetStreamMode
        /// and read back by smx15m5X_GetStreamMode, so renumbering them changes what the native
        /// side receives.
        /// </summary>
        public enum SMX_StreamMode
        {
          Camera_Stopped = 0,
          Camera_Started = 1,
          Camera_Snapshot = 2,
          Camera_SpeedTest = 3
        }

        /// <summary>
        /// Members have no explicit values, so they take 0 to 3 in declaration order; reordering
        /// them silently changes the numbers passed to the strobe calls.
        /// </summary>
        public enum STROBE_PARAMS
        {
            STROBE_FirstTrigger,
            STROBE_StartOfExposure,
            STROBE_ShutterWidth,
            STROBE_SecondTrigger,
        }


        // structures

        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        public struct _TCameraInfo
        {
            /// <summary>
            /// The three uints fill bytes 0 to 11, so the name buffer starting at 12 follows them
            /// with no gap; the whole struct is 76 bytes.
            /// </summary>
            [FieldOffset(0)]
            public uint SensorType;
            [FieldOffset(4)]
            public uint MaxWidth;
            [FieldOffset(8)]
            public uint MaxHeight;

            /// <summary>
            /// A fixed-size buffer can only be read in an unsafe context, through the struct's
            /// address or a fixed statement; it spans bytes 12 to 75.
            /// </summary>
            [FieldOffset(12)]
            unsafe public fixed byte CameraName[64];
        }

        /// <summary>
        /// Pack = 1 removes padding, so the fields sum to exactly 13 bytes (2+2+4+2+2+1) and
        /// HWSerial sits unaligned at offset 4.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct _TCameraInfoEx
        {
            public ushort HWModelID;
            public ushort HWVersion;
            public uint HWSerial;
            public ushort FWCVersion;
            public ushort FWAVersion;
            public byte Reserved;
        }

        /// <summary>
        /// Five uints at 4-byte steps make a 20-byte block, which TFrameInfo embeds at its offset
        /// 28.
        /// </summary>
        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        public struct TStreamStats
        {
            [FieldOffset(0)]
            public uint CameraFrames;       // frames on camera (total)
            [FieldOffset(4)]
            public uint KernelFrames;       // frames on kernel
            [FieldOffset(8)]
            public uint UserFrames;         // frames given to user
            [FieldOffset(12)]
            public uint TotalResyncs;       // total resync count
            [FieldOffset(16)]
            public uint FrameResyncs;       // frame resync count
        }

        /// <summary>
        /// Six ints take bytes 0 to 23 and the two mirror bytes take 24 and 25, giving 26 bytes
        /// with Pack = 1; TFrameInfo's offsets depend on this size.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct TFrameParams
        {
            public int StartX;
            public int StartY;
            public int Width;
            public int Height;
            public int Decimation;
            public int ColorDeep;
            public byte MirrorV;
            public byte MirrorH;
        };

        /// <summary>
        /// Offsets are written as 24 plus a step so they follow TFrameParams: params occupy 0 to
        /// 25, Packets 26 to 27, StreamStats 28 to 47, and Masks 48 to 4047, for a 4048-byte
        /// struct.
        /// </summary>
        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        public unsafe struct TFrameInfo
        {
            [FieldOffset(0)]
            public TFrameParams FrameParams;
            /// <summary>
            /// 24 + 2 equals 26, the first byte after TFrameParams, so Packets does not overlap
            /// MirrorV or MirrorH.
            /// </summary>
            [FieldOffset(24 + 2)]
            public ushort Packets;
            [FieldOffset(24 + 4)]
            public TStreamStats StreamStats;
            /// <summary>
            /// 24 + 4 + 4 * 5 is 48, the first byte after the 20-byte TStreamStats that starts at
            /// 28.
            /// </summary>
            [FieldOffset(24 + 4 + 4 * 5)]       // stats start + stats size
            public fixed byte Masks[4000]; // array of masks
        };

        /// <summary>
        /// Implicit values 0 to 3 in declaration order; smx15m5X_GetUsbSpeed writes one of them
        /// through its out parameter.
        /// </summary>
        public enum Usb_Speed
        {
            Usb_UnsupportedSpeed,
            Usb_FullSpeed,
            Usb_HighSpeed,
            Usb_SuperSpeed,
        }

        // channel handling
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern int smx15m5X_OpenDevice(int DevNum);
        /// <summary>
        /// No signature in this class takes a string, so CharSet.Auto has no effect on any of these
        /// declarations.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_CloseDevice(int hDev);
        /// <summary>
        /// A managed array is marshalled as a pointer to its first element, so the native code does
        /// not see Buffer.Length; BufSize is the only size it receives.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_CheckId(int H, byte[] Buffer, int BufSize);

        // driver info
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetDriverVer(int H, out byte MajorVer, out byte MinorVer,
            out byte Build, out bool Debug);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetUsbSpeed(int H, out Usb_Speed UsbSpeed, out uint RealSpeedMBpS);

        // common device control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_DeviceReset(int H);

        // user IO control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SwitchFrontLED(int H, byte mode);

        // mbox and SP methods
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_ReadFlash(int H, UInt16 offset, byte[] Buffer, int BufSize);
        /// <summary>
        /// The UInt16 offset limits addressing to 0 to 65535.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_WriteFlash(int H, UInt16 offset, byte[] Buffer, int BufSize);
        /// <summary>
        /// Register address and value are both 16-bit; the value comes back through the out
        /// parameter.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_ReadSensorReg(int H, UInt16 reg, out UInt16 value);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_WriteSensorReg(int H, UInt16 reg, UInt16 value);

        // pixel correction
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFixBadPixels(int H, out bool CorrectBadPixels);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetFixBadPixels(int H, bool CorrectBadPixels);

        // frame parameters
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameParams(int H, out TFrameParams fparams);
        /// <summary>
        /// Passed by ref, so the caller's struct is sent in, whereas smx15m5X_GetFrameParams uses
        /// out and only receives one.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetFrameParams(int H, ref TFrameParams fparams);

        // stream control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetStreamMode(int H, out SMX_StreamMode StreamMode);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetStreamMode(int H, SMX_StreamMode StreamMode);

        // framerate control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameRate(int H, out double FrameRate);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameRateMinMax(int H, out double FrameRateMin, out double FrameRateMax);
        /// <summary>
        /// The requested rate goes in by value and a separate value comes back through
        /// FrameRateSet.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetFrameRate(int H, double FrameRate, out double FrameRateSet);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetMinFrameRate(int H);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetMaxFrameRate(int H);

        // black levels control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetRowBlackLevel(int H, out UInt16 level);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetRowBlackLevel(int H, UInt16 level);

        // setup
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetGlobalResetRelease(int H, out bool level);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetGlobalResetRelease(int H, bool level);

        // camera information
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern int smx15m5X_GetCameraInfo(int H, out _TCameraInfo CamInfo);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern int smx15m5X_GetCameraInfoEx(int H, out _TCameraInfoEx CamInfoEx);

        // frequency and exposure control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrequency(int H, out UInt32 FrequencyMHz);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetFrequency(int H, UInt32 FrequencyMHz);
        /// <summary>
        /// The Ms variants exchange doubles, while smx15m5X_GetExposure, smx15m5X_SetExposure and
        /// smx15m5X_GetExposureMinMax use UInt32, and smx15m5X_GetExposureFramerateMax uses UInt64.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposureMs(int H, out double Exposure);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposureMinMaxMs(int H, out double expminms, out double expmaxms);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposureFramerateMaxMs(int H, out double expmaxfr);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposure(int H, out UInt32 expint);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposureMinMax(int H, out UInt32 expintmin, out UInt32 expintmax);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetExposureFramerateMax(int H, out UInt64 expmaxfrint);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetExposureMs(int H, double Exposure, out double SetExposure);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetExposure(int H, UInt32 Exposure);

        // gain control
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetGain(int H, out UInt32 G1, out UInt32 R, out UInt32 G2, out UInt32 B);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetGain(int H, UInt32 G1, UInt32 R, UInt32 G2, UInt32 B);

        // frame grab methods
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrame16(int H, UInt16[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameEx16(int H, UInt16[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReady16(int H, UInt16[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReadyEx16(int H, UInt16[] Buffer, int BufSize);

        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrame16(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameEx16(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReady16(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReadyEx16(int H, byte[] Buffer, int BufSize);

        /// <summary>
        /// The 8-bit grabs exist only with byte[] buffers here, apart from the pointer forms of
        /// smx15m5X_GetFrameEx8 below.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrame8(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameEx8(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReady8(int H, byte[] Buffer, int BufSize);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameReadyEx8(int H, byte[] Buffer, int BufSize);

        /// <summary>
        /// A raw pointer is passed as-is and is not pinned by the marshaller, so the caller must
        /// keep the memory fixed and alive for the whole call; the declaration needs an unsafe
        /// context.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern unsafe bool smx15m5X_GetFrameEx8(int H, byte* Buffer, int BufSize);
        /// <summary>
        /// The IntPtr overload reaches the same export without unsafe code, for example with memory
        /// from Marshal.AllocHGlobal that the caller frees.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetFrameEx8(int H, IntPtr Buffer, int BufSize);

        // snapshots and strobes
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetSnapshotParams(int H, out UInt32 TimeoutMs, out bool Inverted);
        /// <summary>
        /// Timeout and polarity are set together in one call, mirroring smx15m5X_GetSnapshotParams.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetSnapshotParams(int H, UInt32 TimeoutMs, bool Inverted);

        /// <summary>
        /// The strobe start and end are each one of the STROBE_PARAMS values, so their numeric
        /// order must match the native enum.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetStrobeParams(int H, out STROBE_PARAMS StrobeStart, out STROBE_PARAMS
            StrobeEnd, out bool Inverted, out bool Enabled);
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetStrobeParams(int H, STROBE_PARAMS StrobeStart, STROBE_PARAMS
            StrobeEnd, bool Inverted, bool Enabled);

        // GPIO support
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_GetEventsState(int H, out byte bits);
        /// <summary>
        /// Takes both a bits value and a mask byte, while smx15m5X_GetEventsState returns only the
        /// bits.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_SetEventsState(int H, byte bits, byte mask);
        /// <summary>
        /// Unlike every other call here it takes no device argument; it fills a 4048-byte
        /// TFrameInfo through out, using the bits and mask passed in.
        /// </summary>
        [DllImport("smx15m5X.dll", CharSet = CharSet.Auto)]
        public static extern bool smx15m5X_CheckEventsState(out TFrameInfo FrameInfo, byte bits, byte mask);

    }
};
