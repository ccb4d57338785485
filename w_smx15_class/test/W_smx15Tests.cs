/*
 * Tests the w_smx15 calls in groups, mostly by setting a value and reading it back through the
 * declared structs and out parameters, or by checking that bad input is refused and leaves state
 * unchanged. xUnit builds a new class instance for each test, so the constructor opens index 0 and
 * resets the device, and Dispose stops any stream and closes the handle. SetFrame is the shared
 * read-modify-write step for tests that need only a size and bit depth.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text;
using w_smx15_class;
using Xunit;
using S = w_smx15_class.w_smx15;

// One test a group of w_smx15's calls, against the camera stand-in from stubs/: what a Set gave
// comes back through the declared layouts. Each test works on a camera reset to its defaults.
public class W_smx15Tests : IDisposable
{
    readonly int h;

    public W_smx15Tests()
    {
        h = S.smx15m5X_OpenDevice(0);
        Assert.True(h > 0);
        // The reset gives each test the same starting values, such as gains of 10 and a 48 MHz
        // clock, which are checked further down.
        Assert.True(S.smx15m5X_DeviceReset(h));
    }

    public void Dispose()
    {
        // Stopping first means a test that started streaming does not leave the stream running
        // when the handle is closed.
        S.smx15m5X_SetStreamMode(h, S.SMX_StreamMode.Camera_Stopped);
        S.smx15m5X_CloseDevice(h);
    }

    /// <summary>
    /// Keeps the other current fields, asserts the camera accepted the change, and returns the
    /// frame as sent for later comparison.
    /// </summary>
    S.TFrameParams SetFrame(int width, int height, int colorDeep)
    {
        S.TFrameParams frame;
        Assert.True(S.smx15m5X_GetFrameParams(h, out frame));
        frame.Width = width;
        frame.Height = height;
        frame.ColorDeep = colorDeep;
        Assert.True(S.smx15m5X_SetFrameParams(h, ref frame));
        return frame;
    }

    [Fact]
    public void OpenCloseAndCheckId()
    {
        // A second open of the same index gives a separate positive handle alongside h.
        int other = S.smx15m5X_OpenDevice(0);
        Assert.True(other > 0 && other != h);
        // The length counts the zero terminator: 17 name characters plus one make 18, and the
        // 14-character wrong name gives 15.
        Assert.True(S.smx15m5X_CheckId(other, Encoding.ASCII.GetBytes("smx15m5X stand-in\0"), 18));
        Assert.False(S.smx15m5X_CheckId(other, Encoding.ASCII.GetBytes("another camera\0"), 15));
        Assert.True(S.smx15m5X_CloseDevice(other));
        // Once closed, the handle is invalid: a second close and a reset on it both return false.
        Assert.False(S.smx15m5X_CloseDevice(other));
        Assert.False(S.smx15m5X_DeviceReset(other));
        Assert.Equal(-1, S.smx15m5X_OpenDevice(35));
    }

    [Fact]
    public void NoCameraAttached()
    {
        // Setting the variable to zero cameras makes the open of index 0 return -1; the finally
        // block clears the variable so that later opens are unaffected.
        Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", "0");
        try
        {
            Assert.Equal(-1, S.smx15m5X_OpenDevice(0));
        }
        finally
        {
            Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", null);
        }
    }

    [Fact]
    public void DriverVersionAndUsbSpeed()
    {
        byte major, minor, build;
        bool debug;
        S.Usb_Speed speed;
        uint mbps;
        Assert.True(S.smx15m5X_GetDriverVer(h, out major, out minor, out build, out debug));
        Assert.Equal(1, major);
        Assert.False(debug);
        Assert.True(S.smx15m5X_GetUsbSpeed(h, out speed, out mbps));
        Assert.Equal(S.Usb_Speed.Usb_HighSpeed, speed);
        Assert.True(mbps > 0);
    }

    [Fact]
    public void DeviceResetRestoresTheDefaultsAndTheLedSwitches()
    {
        uint g1, r, g2, b;
        Assert.True(S.smx15m5X_SwitchFrontLED(h, 1));
        Assert.True(S.smx15m5X_SetGain(h, 1, 2, 3, 4));
        Assert.True(S.smx15m5X_SetFrequency(h, 24));
        Assert.True(S.smx15m5X_DeviceReset(h));
        S.smx15m5X_GetGain(h, out g1, out r, out g2, out b);
        Assert.Equal(new uint[] { 10, 10, 10, 10 }, new[] { g1, r, g2, b });
        uint mhz;
        S.smx15m5X_GetFrequency(h, out mhz);
        Assert.Equal(48u, mhz);
    }

    [Fact]
    public void FlashAndSensorRegisters()
    {
        var data = new byte[] { 1, 2, 3, 4 };
        var read = new byte[6];
        // Four bytes land at 65530 to 65533; the six-byte read from 65529 spans 65529 to 65534, so
        // the untouched byte at each end reads 0xFF.
        Assert.True(S.smx15m5X_WriteFlash(h, 65530, data, data.Length));
        Assert.True(S.smx15m5X_ReadFlash(h, 65529, read, read.Length));
        Assert.Equal(new byte[] { 0xFF, 1, 2, 3, 4, 0xFF }, read);
        // A six-byte read from 65534 would run to 65539 and is refused, while the earlier read
        // ending at 65534 passed.
        Assert.False(S.smx15m5X_ReadFlash(h, 65534, read, read.Length));
        ushort value;
        Assert.True(S.smx15m5X_WriteSensorReg(h, 0x3012, 0xBEEF));
        Assert.True(S.smx15m5X_ReadSensorReg(h, 0x3012, out value));
        Assert.Equal(0xBEEF, value);
    }

    [Fact]
    public void BadPixelCorrection()
    {
        bool fix;
        Assert.True(S.smx15m5X_SetFixBadPixels(h, true));
        Assert.True(S.smx15m5X_GetFixBadPixels(h, out fix));
        Assert.True(fix);
    }

    [Fact]
    public void FrameParametersComeBackWhole()
    {
        // Assert.Equal compares the structs field by field, so any field the layout marshals
        // wrongly in either direction fails the test.
        var frame = new S.TFrameParams { StartX = 2, StartY = 4, Width = 640, Height = 480, Decimation = 2, ColorDeep = 12, MirrorV = 0, MirrorH = 1 };
        Assert.True(S.smx15m5X_SetFrameParams(h, ref frame));
        S.TFrameParams read;
        Assert.True(S.smx15m5X_GetFrameParams(h, out read));
        Assert.Equal(frame, read);
    }

    [Fact]
    public void RefusedFramesLeaveTheFrameAsItWas()
    {
        var good = SetFrame(640, 480, 8);
        // Each bad frame is 640 x 480, decimation 1, 8-bit with one value changed: StartX 1, width
        // 2593 (one past the reported 2592 maximum), decimation 8 or 3, or depth 9.
        foreach (var bad in new[] {
            new S.TFrameParams { StartX = 1, Width = 640, Height = 480, Decimation = 1, ColorDeep = 8 },
            new S.TFrameParams { Width = 2593, Height = 480, Decimation = 1, ColorDeep = 8 },
            new S.TFrameParams { Width = 640, Height = 480, Decimation = 8, ColorDeep = 8 },
            new S.TFrameParams { Width = 640, Height = 480, Decimation = 3, ColorDeep = 8 },
            new S.TFrameParams { Width = 640, Height = 480, Decimation = 1, ColorDeep = 9 } })
        {
            var frame = bad;
            Assert.False(S.smx15m5X_SetFrameParams(h, ref frame));
        }
        S.TFrameParams read;
        S.smx15m5X_GetFrameParams(h, out read);
        // After all five refusals, the stored frame still equals the last accepted one.
        Assert.Equal(good, read);
    }

    [Fact]
    public void StreamMode()
    {
        S.SMX_StreamMode mode;
        Assert.True(S.smx15m5X_SetStreamMode(h, S.SMX_StreamMode.Camera_SpeedTest));
        Assert.True(S.smx15m5X_GetStreamMode(h, out mode));
        Assert.Equal(S.SMX_StreamMode.Camera_SpeedTest, mode);
    }

    [Fact]
    public void FrameRate()
    {
        double min, max, set, rate;
        Assert.True(S.smx15m5X_GetFrameRateMinMax(h, out min, out max));
        // A rate between the limits is applied to six decimals, while twice the maximum is clamped
        // to the maximum rather than refused.
        Assert.True(S.smx15m5X_SetFrameRate(h, (min + max) / 2, out set));
        Assert.Equal((min + max) / 2, set, 6);
        Assert.True(S.smx15m5X_SetFrameRate(h, max * 2, out set));
        Assert.Equal(max, set, 6);
        Assert.True(S.smx15m5X_SetMinFrameRate(h));
        S.smx15m5X_GetFrameRate(h, out rate);
        Assert.Equal(min, rate, 6);
        Assert.True(S.smx15m5X_SetMaxFrameRate(h));
        S.smx15m5X_GetFrameRate(h, out rate);
        Assert.Equal(max, rate, 6);
    }

    [Fact]
    public void RowBlackLevelAndGlobalResetRelease()
    {
        ushort level;
        bool release;
        Assert.True(S.smx15m5X_SetRowBlackLevel(h, 321));
        Assert.True(S.smx15m5X_GetRowBlackLevel(h, out level));
        Assert.Equal(321, level);
        Assert.True(S.smx15m5X_SetGlobalResetRelease(h, true));
        Assert.True(S.smx15m5X_GetGlobalResetRelease(h, out release));
        Assert.True(release);
    }

    [Fact]
    public unsafe void CameraInfoAndInfoEx()
    {
        S._TCameraInfo info;
        S._TCameraInfoEx infoEx;
        Assert.NotEqual(0, S.smx15m5X_GetCameraInfo(h, out info));
        // The marshalled size must stay 76 bytes; the 64-byte name plus the three uint fields read
        // next account for all of it.
        Assert.Equal(76, Marshal.SizeOf(typeof(S._TCameraInfo)));
        Assert.Equal(new uint[] { 1, 2592, 1944 }, new[] { info.SensorType, info.MaxWidth, info.MaxHeight });
        Assert.Equal("smx15m5X stand-in", new string((sbyte*)info.CameraName));
        Assert.NotEqual(0, S.smx15m5X_GetCameraInfoEx(h, out infoEx));
        Assert.Equal(100001u, infoEx.HWSerial);
    }

    [Fact]
    public void FrequencyAndExposure()
    {
        uint mhz, us, usMin, usMax;
        ulong usFrameMax;
        double ms, msMin, msMax, msFrameMax, applied;
        Assert.True(S.smx15m5X_SetFrequency(h, 24));
        Assert.True(S.smx15m5X_GetFrequency(h, out mhz));
        Assert.Equal(24u, mhz);
        // 3.25 ms reads back as 3250 µs, and 2500 µs reads back as 2.5 ms, so both units act on
        // one stored exposure.
        Assert.True(S.smx15m5X_SetExposureMs(h, 3.25, out applied));
        Assert.Equal(3.25, applied, 6);
        Assert.True(S.smx15m5X_GetExposureMs(h, out ms));
        Assert.True(S.smx15m5X_GetExposure(h, out us));
        Assert.Equal(3250u, us);
        Assert.True(S.smx15m5X_SetExposure(h, 2500));
        S.smx15m5X_GetExposureMs(h, out ms);
        Assert.Equal(2.5, ms, 6);
        Assert.True(S.smx15m5X_GetExposureMinMaxMs(h, out msMin, out msMax));
        Assert.True(S.smx15m5X_GetExposureMinMax(h, out usMin, out usMax));
        // Each millisecond limit times 1000 equals its microsecond counterpart exactly, while the
        // frame-rate maximum is compared after rounding.
        Assert.Equal(new[] { msMin * 1000, msMax * 1000 }, new double[] { usMin, usMax });
        Assert.True(S.smx15m5X_GetExposureFramerateMaxMs(h, out msFrameMax));
        Assert.True(S.smx15m5X_GetExposureFramerateMax(h, out usFrameMax));
        Assert.Equal(Math.Round(msFrameMax * 1000), usFrameMax);
    }

    [Fact]
    public void Gain()
    {
        uint g1, r, g2, b;
        Assert.True(S.smx15m5X_SetGain(h, 1, 2, 3, 4));
        Assert.True(S.smx15m5X_GetGain(h, out g1, out r, out g2, out b));
        Assert.Equal(new uint[] { 1, 2, 3, 4 }, new[] { g1, r, g2, b });
    }

    [Fact]
    public unsafe void FrameGrabInEveryForm()
    {
        // At 12 bits, 64 x 32 pixels take 2048 words, or 4096 bytes, for the 16-bit calls, and
        // 2048 bytes for the 8-bit ones.
        SetFrame(64, 32, 12);
        var bytes = new byte[64 * 32];
        var words = new ushort[64 * 32];
        var wordBytes = new byte[64 * 32 * 2];
        double rate;
        S.smx15m5X_SetFrameRate(h, 20, out rate);
        Assert.False(S.smx15m5X_GetFrame8(h, bytes, bytes.Length));
        S.smx15m5X_SetStreamMode(h, S.SMX_StreamMode.Camera_Started);
        Assert.True(S.smx15m5X_GetFrame8(h, bytes, bytes.Length));
        // Called straight after a grab, the Ready form returns false; after the waits further
        // down, it returns true.
        Assert.False(S.smx15m5X_GetFrameReady8(h, bytes, bytes.Length));
        Assert.True(S.smx15m5X_GetFrameEx8(h, bytes, bytes.Length));
        // The size argument is in bytes, so the word buffer passes Length * 2 = 4096; passing 2048
        // later is refused.
        Assert.True(S.smx15m5X_GetFrame16(h, words, words.Length * 2));
        // The 12-bit samples read through the 16-bit call fall within 256 to 4095.
        Assert.InRange(words[1], (ushort)256, (ushort)4095);
        Assert.True(S.smx15m5X_GetFrameEx16(h, words, words.Length * 2));
        Assert.True(S.smx15m5X_GetFrame16(h, wordBytes, wordBytes.Length));
        Assert.True(S.smx15m5X_GetFrameEx16(h, wordBytes, wordBytes.Length));
        Assert.False(S.smx15m5X_GetFrame16(h, words, words.Length));
        // Ex8 is called with an array, with a pointer that is valid only inside fixed, and with a
        // pinned GCHandle address; the handle is then freed.
        fixed (byte* p = bytes)
            Assert.True(S.smx15m5X_GetFrameEx8(h, p, bytes.Length));
        var handle = GCHandle.Alloc(bytes, GCHandleType.Pinned);
        Assert.True(S.smx15m5X_GetFrameEx8(h, handle.AddrOfPinnedObject(), bytes.Length));
        handle.Free();
        // Each wait is two frame periods plus a millisecond: at 20 frames per second, (int)(2000 /
        // 20) + 1 gives 101 ms.
        System.Threading.Thread.Sleep((int)(2000 / rate) + 1);
        Assert.True(S.smx15m5X_GetFrameReadyEx8(h, bytes, bytes.Length));
        System.Threading.Thread.Sleep((int)(2000 / rate) + 1);
        Assert.True(S.smx15m5X_GetFrameReady16(h, words, words.Length * 2));
        System.Threading.Thread.Sleep((int)(2000 / rate) + 1);
        Assert.True(S.smx15m5X_GetFrameReadyEx16(h, wordBytes, wordBytes.Length));
    }

    [Fact]
    public void SnapshotWaitsForItsTriggerAndStrobeKeepsItsParameters()
    {
        SetFrame(64, 32, 8);
        var bytes = new byte[64 * 32];
        uint timeout;
        bool inverted, enabled;
        // With a 200 ms timeout and the trigger not inverted, a snapshot grab fails only after
        // waiting, measured as 200 to 2000 ms.
        Assert.True(S.smx15m5X_SetSnapshotParams(h, 200, false));
        S.smx15m5X_SetStreamMode(h, S.SMX_StreamMode.Camera_Snapshot);
        var watch = Stopwatch.StartNew();
        Assert.False(S.smx15m5X_GetFrame8(h, bytes, bytes.Length));
        Assert.InRange(watch.ElapsedMilliseconds, 200, 2000);
        // Inverting the trigger lets the next grab in snapshot mode succeed.
        Assert.True(S.smx15m5X_SetSnapshotParams(h, 200, true));
        Assert.True(S.smx15m5X_GetSnapshotParams(h, out timeout, out inverted));
        Assert.Equal(200u, timeout);
        Assert.True(inverted);
        Assert.True(S.smx15m5X_GetFrame8(h, bytes, bytes.Length));
        S.STROBE_PARAMS start, end;
        Assert.True(S.smx15m5X_SetStrobeParams(h, S.STROBE_PARAMS.STROBE_StartOfExposure, S.STROBE_PARAMS.STROBE_SecondTrigger, true, true));
        Assert.True(S.smx15m5X_GetStrobeParams(h, out start, out end, out inverted, out enabled));
        Assert.Equal(S.STROBE_PARAMS.STROBE_StartOfExposure, start);
        Assert.Equal(S.STROBE_PARAMS.STROBE_SecondTrigger, end);
        Assert.True(inverted && enabled);
    }

    [Fact]
    public unsafe void GpioEvents()
    {
        byte bits;
        // The second argument picks the bits and the first gives their values: 0xFF under 0x0F
        // sets bits 0 to 3, then 0x00 under 0x03 clears bits 0 and 1, leaving 0x0C.
        Assert.True(S.smx15m5X_SetEventsState(h, 0xFF, 0x0F));
        Assert.True(S.smx15m5X_SetEventsState(h, 0x00, 0x03));
        Assert.True(S.smx15m5X_GetEventsState(h, out bits));
        Assert.Equal(0x0C, bits);
        var info = new S.TFrameInfo();
        info.Masks[0] = 0x0C;
        // With 0x0C in Masks[0], masking by 0x06 leaves 0x04, so the check passes for 0x04 and
        // fails for 0x02.
        Assert.True(S.smx15m5X_CheckEventsState(out info, 0x04, 0x06));
        Assert.False(S.smx15m5X_CheckEventsState(out info, 0x02, 0x06));
    }
}
