' Runs a camera control panel that drives a camera through the smx15wrap functions. The settings
' handlers each open the device numbered devnum, change or read one group of settings, show the
' values read back in labels, and close the handle again. Live view runs on a background thread
' that show_b starts; it keeps its own handle open and loops while IsGrabStarted is True. show_b
' and both form-closing handlers clear that flag to stop the loop. pulse_b takes a single snapshot
' instead. Both paths turn an 8-bit raw frame into 24-bit RGB with bilinear24grbg and draw it on
' video_pb.
Imports smx15wrap

Public Class Form1
    Dim Max As Double = 60.0
    Dim HforThread As Integer
    ''' <summary>
    ''' Stays -1 until FindDevice finds a camera, and every open call uses it; reset_b scans again
    ''' and replaces it.
    ''' </summary>
    Dim devnum As Integer = -1
    ''' <summary>
    ''' Shared by the UI handlers and the grab thread, and overwritten by each of them. Its Width
    ''' and Height set the byte counts passed to GetFrame8 and Marshal.Copy.
    ''' </summary>
    Dim fparams As TFrameParams
    Dim ipb As Integer
    Dim CameraInfo As TCameraInfo
    Dim CameraInfoEx As TCameraInfoEx
    Dim smode As Boolean = False
    ''' <summary>
    ''' The grab loop reads this flag once per frame. Clearing it stops the loop after the frame in
    ''' progress.
    ''' </summary>
    Dim IsGrabStarted As Boolean = False
    Dim SNAP_ON As Boolean = False
    Dim grabThread As Threading.Thread
    ''' <summary>
    ''' Raw frames use one byte per pixel and rgbBuffer uses three. Width*Height must not exceed the
    ''' element count of the raw buffers, and three times that count must fit in rgbBuffer.
    ''' </summary>
    Public rawBuffer(5042944) As Byte
    Public snapBuffer(5042944) As Byte
    Public rgbBuffer(15116544) As Byte
    Function FindDevice()
        Dim i As Integer
        Dim res As Integer = -1
        ' Tries device numbers 0 to 35 and returns the first one whose open call returns a
        ' positive value, closing that handle again. It returns -1 when none does.
        For i = 0 To 35
            res = smx15m5X_OpenDevice(i)
            If res > 0 Then
                smx15m5X_CloseDevice(res)
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim fr As Double
        Dim res = -1
        res_l.Text = "-1"
        freq_cb.Items.Add("12 MHz")
        freq_cb.Items.Add("24 MHz")
        freq_cb.Items.Add("30 MHz")
        freq_cb.Items.Add("40 MHz")
        freq_cb.Items.Add("48 MHz")
        freq_cb.Items.Add("60 MHz")
        freq_cb.Items.Add("95 MHz")
        freq_cb.Items.Add("96 MHz")
        ' Setting the index raises freq_cb_SelectedIndexChanged while devnum is still -1. The 96
        ' MHz setting is applied again further down, once the device has been found.
        freq_cb.SelectedIndex = 7

        ' The device found here is opened again right away. When no device answers, devnum stays
        ' -1.
        devnum = FindDevice()
        res = smx15m5X_OpenDevice(devnum)
        If (res <> -1) Then
            smx15m5X_GetFrameParams(res, fparams)
            With fparams
                ' The frame is sized to the picture box, with no decimation and no mirroring, and
                ' starts at the sensor's top-left corner. This lets each raw frame map pixel for
                ' pixel onto the display bitmap.
                .Width = video_pb.Width
                .Height = video_pb.Height
                .Decimation = 1
                .MirrorH = False
                .MirrorV = False
                .StartX = 0
                .StartY = 0
            End With
            smx15m5X_SetFrameParams(res, fparams)

            startx_l.Text = fparams.StartX
            starty_l.Text = fparams.StartY
            width_l.Text = fparams.Width
            height_l.Text = fparams.Height

            smx15m5X_GetCameraInfo(res, CameraInfo)
            smx15m5X_GetCameraInfoEx(res, CameraInfoEx)
            smx15m5X_GetFrameRate(res, fr)

            maxw_l.Text = CameraInfo.MaxWidth.ToString
            maxh_l.Text = CameraInfo.MaxHeight.ToString

            If smx15m5X_SetFrequency(res, 96) Then
                freq_l.Text = "96"
            End If

            If CameraInfo.SensorType = 1 Then
                sensor_l.Text = "Color"
            Else
                sensor_l.Text = "B/W"
            End If

            sernum_l.Text = CameraInfoEx.HWSerial.ToString
            res_l.Text = fparams.Height.ToString
            res_l.Text = devnum.ToString
            frate_tb.Text = (fr.ToString("F2"))
            smx15m5X_CloseDevice(res)
        End If
        ' Called whether or not the open above succeeded, because update_settings opens the device
        ' itself.
        update_settings()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by show_b and holds its handle in HforThread for the whole
    ''' loop. It applies the same frame geometry as the load handler, switches to stream mode 1, and
    ''' repeats one step per frame: fetch, demosaic, copy into the locked bitmap, draw. After the
    ''' flag is cleared it turns streaming off, closes the handle and disposes the drawing objects.
    ''' </summary>
    Private Sub grabandshow()
        Dim g As System.Drawing.Graphics = video_pb.CreateGraphics
        Dim bmp = New Bitmap(video_pb.Width, video_pb.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim Rect As New Rectangle(0, 0, video_pb.Width, video_pb.Height)

        HforThread = smx15m5X_OpenDevice(devnum)
        smx15m5X_GetFrameParams(HforThread, fparams)
        With fparams
            .Width = video_pb.Width
            .Height = video_pb.Height
            .Decimation = 1
            .MirrorH = False
            .MirrorV = False
            .StartX = 0
            .StartY = 0
        End With
        smx15m5X_SetFrameParams(HforThread, fparams)
        smx15m5X_SetStreamMode(HforThread, 1)
        While (IsGrabStarted)
            ' The bitmap is locked for each frame and unlocked before DrawImage, so the pixel copy
            ' always finishes before the picture is drawn.
            Dim bmpData As System.Drawing.Imaging.BitmapData = bmp.LockBits(Rect, System.Drawing.Imaging.ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            smx15m5X_GetFrame8(HforThread, Me.rawBuffer, fparams.Width * fparams.Height)
            bilinear24grbg(rawBuffer, fparams.Width, fparams.Height, rgbBuffer)
            System.Runtime.InteropServices.Marshal.Copy(rgbBuffer, 0, bmpData.Scan0, fparams.Width * fparams.Height * 3)
            bmp.UnlockBits(bmpData)
            g.DrawImage(bmp, Rect)
            ' Without a flush, Mono's GDI+ may never put a 24-bit picture on the window.
            g.Flush()
        End While
        ' Streaming is switched off before the handle is closed, so the camera is left in mode 0
        ' when live view stops.
        smx15m5X_SetStreamMode(HforThread, 0)
        smx15m5X_CloseDevice(HforThread)
        g.Dispose()
        bmp.Dispose()

    End Sub

    ''' <summary>
    ''' Toggles stream mode between 1 and 0 through its own short-lived handle, separate from the
    ''' grab thread. smode and the button text change only when the open succeeds.
    ''' </summary>
    Private Sub stream_b_Click(sender As System.Object, e As System.EventArgs) Handles stream_b.Click
        Dim tmp = -1

        tmp = smx15m5X_OpenDevice(devnum)

        If (tmp <> -1) Then
            If smode = True Then
                smx15m5X_SetStreamMode(tmp, 0)
                smode = False
                stream_b.Text = "Stream On"
            Else
                smx15m5X_SetStreamMode(tmp, 1)
                smode = True
                stream_b.Text = "Stream Off"
            End If

            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    Private Sub update_b_Click(sender As System.Object, e As System.EventArgs) Handles update_b.Click
        update_settings()

    End Sub

    Private Sub value_l_Click(sender As System.Object, e As System.EventArgs) Handles expmin_l.Click, fratemin_l.Click, frate_l.Click, fratemax_l.Click, expmax_l.Click, exp_l.Click, gain_l.Click

    End Sub

    Private Sub exp_trb_Scroll(sender As System.Object, e As System.EventArgs) Handles exp_trb.Scroll
        Dim tmp = -1
        Dim maxExp As Double
        Dim min As Double
        Dim temp As Double
        Dim rexp As Double

        tmp = smx15m5X_OpenDevice(devnum)


        If (tmp <> -1) Then

            smx15m5X_GetExposureMinMaxMs(tmp, min, maxExp)
            ' This overwrites maxExp from the call above, so the slider spans up to the exposure
            ' limit set by the current frame rate. Example: value 50, min 0.1 and max 20.1 give
            ' 0.1 + (50/100)*20.0 = 10.1 ms.
            smx15m5X_GetExposureFramerateMaxMs(tmp, maxExp)
            temp = min + (exp_trb.Value / 100) * (maxExp - min)
            If smx15m5X_SetExposureMs(tmp, temp, rexp) Then

                exp_l.Text = rexp.ToString("F2")
            End If

            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    Private Sub gainall_trb_Scroll(sender As System.Object, e As System.EventArgs) Handles gainall_trb.Scroll
        Dim tmp = -1


        tmp = smx15m5X_OpenDevice(devnum)

        If (tmp <> -1) Then

            ' The slider value goes straight to the camera as the gain for all channels. The label
            ' changes only when the call reports success.
            If smx15m5X_SetAllGain(tmp, gainall_trb.Value) Then

                gain_l.Text = gainall_trb.Value
            End If
            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    Private Sub setminfr_b_Click(sender As System.Object, e As System.EventArgs) Handles setminfr_b.Click
        Dim tmp = -1, fr As Double
        tmp = smx15m5X_OpenDevice(devnum)

        If (tmp <> -1) Then

            ' After the change, the rate the camera actually uses is read back and written to both
            ' the label and the text box.
            If smx15m5X_SetMinFrameRate(tmp) Then
                smx15m5X_GetFrameRate(tmp, fr)
                frate_l.Text = fr.ToString("F2")
                frate_tb.Text = fr.ToString("F2")
            End If
            smx15m5X_CloseDevice(tmp)
        End If

    End Sub

    Private Sub setmaxfr_b_Click(sender As System.Object, e As System.EventArgs) Handles setmaxfr_b.Click
        Dim tmp = -1, fr As Double
        tmp = smx15m5X_OpenDevice(devnum)

        If (tmp <> -1) Then

            If smx15m5X_SetMaxFrameRate(tmp) Then
                smx15m5X_GetFrameRate(tmp, fr)
                frate_l.Text = fr.ToString("F2")
                frate_tb.Text = fr.ToString("F2")
            End If
            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    Private Sub freq_cb_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles freq_cb.SelectedIndexChanged
        Dim tmp = -1
        Dim fr As UInt32

        tmp = smx15m5X_OpenDevice(devnum)


        If (tmp <> -1) Then
            ' The case numbers follow the order in which the load handler added the items. The
            ' result of SetFrequency is not checked; the label shows whatever GetFrequency returns
            ' afterwards.
            Select Case freq_cb.SelectedIndex
                Case 0
                    smx15m5X_SetFrequency(tmp, 12)
                Case 1
                    smx15m5X_SetFrequency(tmp, 24)
                Case 2
                    smx15m5X_SetFrequency(tmp, 30)
                Case 3
                    smx15m5X_SetFrequency(tmp, 40)
                Case 4
                    smx15m5X_SetFrequency(tmp, 48)
                Case 5
                    smx15m5X_SetFrequency(tmp, 60)
                Case 6
                    smx15m5X_SetFrequency(tmp, 95)
                Case 7
                    smx15m5X_SetFrequency(tmp, 96)
            End Select

            If smx15m5X_GetFrequency(tmp, fr) Then
                freq_l.Text = fr.ToString
            End If
            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    Private Sub show_b_Click(sender As System.Object, e As System.EventArgs) Handles show_b.Click
        ' A new thread object is built on every click, but it is started and stored only on the
        ' Start branch.
        Dim startproc As New Threading.ThreadStart(AddressOf grabandshow)
        Dim thread As New Threading.Thread(startproc)
        If IsGrabStarted = True Then
            ' Stopping only clears the flag. The worker itself closes the device once it leaves
            ' its loop.
            IsGrabStarted = False
            show_b.Text = "Start"
        Else
            ' Waits for the thread of the last Start to leave its loop, so that only one streams.
            If grabThread IsNot Nothing Then grabThread.Join()
            IsGrabStarted = True
            show_b.Text = "Stop"
            grabThread = thread
            thread.Start()
        End If
    End Sub

    Public Sub video_pb_Click(sender As System.Object, e As System.EventArgs) Handles video_pb.Click

    End Sub

    Private Sub Form1_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        IsGrabStarted = False
    End Sub

    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        IsGrabStarted = False
        ' Clears the flag and then waits one second, which gives the grab thread time to finish
        ' its frame, turn streaming off and close its handle.
        System.Threading.Thread.Sleep(1000)
    End Sub

    Private Sub setfr_b_Click(sender As System.Object, e As System.EventArgs) Handles setfr_b.Click
        Dim tmp = -1
        Dim temp As Double, fr As Double
        tmp = smx15m5X_OpenDevice(devnum)

        If (tmp <> -1) Then
            ' Val reads the leading number from the text, so "25.5 fps" gives 25.5 and empty text
            ' gives 0. The labels then show the rate the camera reports back in fr.
            temp = Val(frate_tb.Text)
            If smx15m5X_SetFrameRate(tmp, temp, fr) Then
                frate_l.Text = fr.ToString("F2")
                frate_tb.Text = fr.ToString("F2")
            End If
            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    ''' <summary>
    ''' Opens the device once and fills every settings label: gain (only the first of the four
    ''' values shown), exposure, the exposure ceiling at the current frame rate, minimum exposure,
    ''' frame-rate range, current rate and clock frequency. Each read that fails shows "Fail" in its
    ''' own label.
    ''' </summary>
    Private Sub update_settings()
        Dim tmp = -1, maxVal As Double, min As Double
        Dim rexp As Double
        Dim rfr As Double, rfrmax As Double
        Dim g1 As UInt32, g2 As UInt32, g3 As UInt32, g4 As UInt32
        Dim rfreq As UInt32

        tmp = smx15m5X_OpenDevice(devnum)


        If (tmp <> -1) Then
            If smx15m5X_GetGain(tmp, g1, g2, g3, g4) Then
                gain_l.Text = g1.ToString
            Else
                gain_l.Text = "Fail"
            End If
            If smx15m5X_GetExposureMs(tmp, rexp) Then
                exp_l.Text = rexp.ToString("F2")
            Else
                exp_l.Text = "Fail"
            End If
            If smx15m5X_GetExposureFramerateMaxMs(tmp, maxVal) Then
                expmax_l.Text = maxVal.ToString("F2")
            Else
                expmax_l.Text = "Fail"
            End If
            ' maxVal is reused here, but only the minimum is displayed. expmax_l keeps the
            ' frame-rate-based ceiling set just above.
            If smx15m5X_GetExposureMinMaxMs(tmp, min, maxVal) Then
                expmin_l.Text = min.ToString("F2")
            Else
                expmin_l.Text = "Fail"
            End If
            If smx15m5X_GetFrameRateMinMax(tmp, rfr, rfrmax) Then
                fratemin_l.Text = rfr.ToString("F2")
                fratemax_l.Text = rfrmax.ToString("F2")
            Else
                fratemax_l.Text = "Fail"
            End If
            If smx15m5X_GetFrameRate(tmp, rfr) Then
                frate_l.Text = rfr.ToString("F2")
            Else
                frate_l.Text = "Fail"
            End If

            If smx15m5X_GetFrequency(tmp, rfreq) Then
                freq_l.Text = rfreq.ToString
            Else
                freq_l.Text = "Fail"
            End If

            smx15m5X_CloseDevice(tmp)
        End If
    End Sub

    ''' <summary>
    ''' Takes one snapshot. It sets the snapshot timeout and the inverted-checkbox option, applies
    ''' the same frame geometry as live view, switches to stream mode 2, and waits for one frame in
    ''' snapBuffer. On success the frame is converted and shown with "OK". On timeout the bitmap is
    ''' drawn without new pixels and the label reads "Time out". Stream mode returns to 0 before the
    ''' handle is closed.
    ''' </summary>
    Private Sub pulse_b_Click(sender As System.Object, e As System.EventArgs) Handles pulse_b.Click
        Dim g As System.Drawing.Graphics = video_pb.CreateGraphics
        Dim bmp = New Bitmap(video_pb.Width, video_pb.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim Rect As New Rectangle(0, 0, video_pb.Width, video_pb.Height)
        Dim r As Boolean
        Dim tmp As Integer = -1
        Dim _timeout As UInt32
        ' The graphics object and bitmap already exist at this point, so they are disposed before
        ' the early return taken during live view.
        If IsGrabStarted = True Then
            g.Dispose()
            bmp.Dispose()
            Return
        End If
        ' The timeout is in milliseconds. Non-numeric text makes Val return 0, and a negative
        ' number counts as 0.
        _timeout = Math.Max(0, Val(tout_tb.Text))

        tmp = smx15m5X_OpenDevice(devnum)
        If tmp <> -1 Then
            r = smx15m5X_SetSnapshotParams(tmp, _timeout, inverted_chb.Checked)
            smx15m5X_GetFrameParams(tmp, fparams)
            With fparams
                .Width = video_pb.Width
                .Height = video_pb.Height
                .Decimation = 1
                .MirrorH = False
                .MirrorV = False
                .StartX = 0
                .StartY = 0
            End With
            smx15m5X_SetFrameParams(tmp, fparams)

            smx15m5X_SetStreamMode(tmp, 2)

            Dim bmpData As System.Drawing.Imaging.BitmapData = bmp.LockBits(Rect, System.Drawing.Imaging.ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            If smx15m5X_GetFrame8(tmp, Me.snapBuffer, fparams.Height * fparams.Width) Then
                bilinear24grbg(snapBuffer, fparams.Width, fparams.Height, rgbBuffer)
                System.Runtime.InteropServices.Marshal.Copy(rgbBuffer, 0, bmpData.Scan0, fparams.Width * fparams.Height * 3)
                snapres_l.Text = "OK"
            Else
                snapres_l.Text = "Time out"
            End If
            bmp.UnlockBits(bmpData)
            g.DrawImage(bmp, Rect)
            ' Without a flush, Mono's GDI+ may never put a 24-bit picture on the window.
            g.Flush()
            smx15m5X_SetStreamMode(tmp, 0)

            smx15m5X_CloseDevice(tmp)
        End If
        g.Dispose()
        bmp.Dispose()

    End Sub

    Private Sub reset_b_Click(sender As System.Object, e As System.EventArgs) Handles reset_b.Click
        ' Scans the device numbers again, so a camera reconnected under another number is picked
        ' up by later open calls.
        devnum = FindDevice()
    End Sub
End Class
