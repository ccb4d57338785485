/*
 * Tries device indices 0 to 35 until one opens, prints the camera's name, size limits and serial,
 * then applies a 640 x 480, 8-bit frame and a 5 ms exposure. The stream is started only around the
 * single GetFrame8 call and stopped again before the handle is closed. A refused frame or a failed
 * grab is reported without ending the run.
 */
using System;
using System.Text;
using w_smx15_class;

// Opens the first camera, grabs one 8-bit frame of a 640 x 480 window and prints its mean.
static class Program
{
    static int Main()
    {
        int h = -1;
        // The loop ends at the first positive handle; h is still at or below zero afterwards only
        // when all 36 indices failed.
        for (int dev = 0; dev < 36 && h <= 0; dev++)
            h = w_smx15.smx15m5X_OpenDevice(dev);
        if (h <= 0)
        {
            Console.WriteLine("No camera found.");
            return 1;
        }

        w_smx15._TCameraInfo info;
        w_smx15._TCameraInfoEx infoEx;
        w_smx15.smx15m5X_GetCameraInfo(h, out info);
        w_smx15.smx15m5X_GetCameraInfoEx(h, out infoEx);
        string name;
        // CameraName is a fixed 64-byte buffer, so reading it needs unsafe code; the zero padding
        // after the name is trimmed.
        unsafe { name = Encoding.ASCII.GetString(info.CameraName, 64).TrimEnd('\0'); }
        Console.WriteLine("Camera: {0}, max {1} x {2}, serial {3}", name, info.MaxWidth, info.MaxHeight, infoEx.HWSerial);

        w_smx15.TFrameParams frame;
        // Reading the current parameters first keeps fields not set below, such as the mirror
        // flags, as the camera had them.
        w_smx15.smx15m5X_GetFrameParams(h, out frame);
        frame.StartX = 0;
        frame.StartY = 0;
        frame.Width = 640;
        frame.Height = 480;
        frame.Decimation = 1;
        frame.ColorDeep = 8;
        if (!w_smx15.smx15m5X_SetFrameParams(h, ref frame))
            Console.WriteLine("The frame was refused.");

        double exposure;
        w_smx15.smx15m5X_SetExposureMs(h, 5.0, out exposure);
        Console.WriteLine("Exposure asked 5.00 ms, applied {0:F2} ms", exposure);

        var buffer = new byte[frame.Width * frame.Height];
        w_smx15.smx15m5X_SetStreamMode(h, w_smx15.SMX_StreamMode.Camera_Started);
        if (w_smx15.smx15m5X_GetFrame8(h, buffer, buffer.Length))
        {
            long sum = 0;
            foreach (byte b in buffer)
                sum += b;
            Console.WriteLine("Frame {0} x {1}, mean {2:F2}", frame.Width, frame.Height, (double)sum / buffer.Length);
        }
        else
            Console.WriteLine("No frame.");
        w_smx15.smx15m5X_SetStreamMode(h, w_smx15.SMX_StreamMode.Camera_Stopped);
        w_smx15.smx15m5X_CloseDevice(h);
        return 0;
    }
}
