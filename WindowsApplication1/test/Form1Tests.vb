''' <summary>
''' Form1 as the program shows it, against the camera stand-in from stubs/. Each test starts from
''' the camera's defaults.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this runs before every test. It
    ''' opens the camera, resets it and closes it again, which stops gain, exposure or stream mode
    ''' left by one test from reaching the next.
    ''' </summary>
    Public Sub New()
        Dim h = smx15m5X_OpenDevice(0)
        smx15m5X_DeviceReset(h)
        smx15m5X_CloseDevice(h)
    End Sub

    ''' <summary>
    ''' Show creates the window, and DoEvents lets the queued load and paint messages run, so the
    ''' controls hold their startup values before the caller reads them.
    ''' </summary>
    Private Shared Function ShowForm1() As Form1
        Dim f As New Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Polls every 20 ms for up to 5000 ms, pumping messages so that timers and painting on the UI
    ''' thread can move on. The final call checks again after the deadline, so a condition that
    ''' turns true during the last sleep still returns True.
    ''' </summary>
    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim watch = Diagnostics.Stopwatch.StartNew()
        While Not condition() AndAlso watch.ElapsedMilliseconds < 5000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Reads the mode through its own handle, apart from any handle the form holds. The tests take
    ''' 1 as streaming and 0 as stopped.
    ''' </summary>
    Private Shared Function StreamMode() As Integer
        Dim h = smx15m5X_OpenDevice(0), mode As Integer
        smx15m5X_GetStreamMode(h, mode)
        smx15m5X_CloseDevice(h)
        Return mode
    End Function

    Private Shared Sub Scroll(bar As TrackBar, value As Integer)
        bar.Value = value
        ' Setting Value raises ValueChanged but not Scroll, so the protected OnScroll is invoked
        ' by reflection to fire the Scroll handler as a user drag would.
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {EventArgs.Empty})
    End Sub

    ''' <summary>Counts the red pixels among the first width pixels of a row.</summary>
    Private Shared Function RedPixels(pixel As Func(Of Integer, Color), width As Integer) As Integer
        Dim count = 0
        For x = 0 To width - 1
            Dim c = pixel(x)
            ' A strong red passes and anything mixed fails: (200, 30, 30) counts, but (200, 80,
            ' 30) does not because its green is 60 or more.
            If c.R > 150 AndAlso c.G < 60 AndAlso c.B < 60 Then count += 1
        Next
        Return count
    End Function

    Private Shared Function ScreenShot(control As Control) As Bitmap
        ' Copies what is really on screen at the control's position, not what the control would
        ' draw, so the result depends on the window being shown and not covered.
        Dim shot As New Bitmap(control.Width, control.Height)
        Using g = Graphics.FromImage(shot)
            g.CopyFromScreen(control.PointToScreen(Point.Empty), Point.Empty, shot.Size)
        End Using
        Return shot
    End Function

    Private Shared Function DarkPixelsOnScreen(label As Label) As Integer
        Dim count = 0
        Using shot = ScreenShot(label)
            ' The 2-pixel margin skips the label's border. A pixel counts as dark below brightness
            ' 0.3, so rendered text gives a positive count and a blank label gives zero.
            For x = 2 To shot.Width - 3
                For y = 2 To shot.Height - 3
                    If shot.GetPixel(x, y).GetBrightness() < 0.3 Then count += 1
                Next
            Next
        End Using
        Return count
    End Function

    Private Shared Function RedPixelsIn(rgb As Byte(), width As Integer) As Integer
        ' Reads row 10 of a packed 3-byte-per-pixel buffer stored blue, green, red with no row
        ' padding. For width 640 and x = 0, blue is at (10*640+0)*3 = 19200, green at 19201 and
        ' red at 19202.
        Return RedPixels(Function(x) Color.FromArgb(rgb((10 * width + x) * 3 + 2), rgb((10 * width + x) * 3 + 1), rgb((10 * width + x) * 3)), width)
    End Function

    Private Shared Function RedPixelsOnScreen(box As PictureBox) As Integer
        Using shot = ScreenShot(box)
            ' Samples the same row 10 as RedPixelsIn, so the buffer check and the screen check
            ' look at the same line.
            Return RedPixels(Function(x) shot.GetPixel(x, 10), box.Width)
        End Using
    End Function

    <Fact>
    Sub StartShowsTheFirstCamera()
        Dim f As Form1 = Nothing, serialOnScreen As Integer
        ' Main runs the message loop and returns only when the form closes, so the checks are done
        ' from a timer tick 300 ms in, while the window is up. Closing the form there lets Main
        ' return and the asserts run.
        Dim look As New Timer With {.Interval = 300}
        AddHandler look.Tick, Sub()
                                  look.Stop()
                                  f = DirectCast(Application.OpenForms(0), Form1)
                                  serialOnScreen = DarkPixelsOnScreen(f.sernum_l)
                                  f.Close()
                              End Sub
        look.Start()
        WindowsApplication1.My.MyApplication.Main({})
        Assert.True(serialOnScreen > 0)
        Assert.Equal("0", f.res_l.Text)
        Assert.Equal("100001", f.sernum_l.Text)
        Assert.Equal("Color", f.sensor_l.Text)
        Assert.Equal("2592", f.maxw_l.Text)
        Assert.Equal("1944", f.maxh_l.Text)
        Assert.Equal(f.video_pb.Width.ToString, f.width_l.Text)
        Assert.Equal(f.video_pb.Height.ToString, f.height_l.Text)
        Assert.Equal("0", f.startx_l.Text)
        Assert.Equal("96", f.freq_l.Text)
        ' The expected rate is read from the camera rather than written as a constant, because the
        ' form shows the camera's value formatted with two decimals.
        Dim h = smx15m5X_OpenDevice(0), fr As Double
        smx15m5X_GetFrameRate(h, fr)
        smx15m5X_CloseDevice(h)
        Assert.Equal(fr.ToString("F2"), f.frate_tb.Text)
    End Sub

    <Fact>
    Sub WithNoCameraTheWindowOpensWithItsLabelsBlank()
        ' Set before the form is built, so the form starts with no camera. The Finally block
        ' clears it, so later tests see the camera again.
        Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", "0")
        Try
            Using f = ShowForm1()
                f.update_b.PerformClick()
                Assert.Equal("-1", f.res_l.Text)
                Assert.Equal("", f.sernum_l.Text.Trim())
                Assert.Equal("", f.gain_l.Text.Trim())
            End Using
        Finally
            Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", Nothing)
        End Try
    End Sub

    <Fact>
    Sub UpdateReadsTheCameraSettings()
        Using f = ShowForm1()
            ' Settings are changed through a separate handle, outside the form, and the form is
            ' expected to show them only after update_b reads them back.
            Dim h = smx15m5X_OpenDevice(0), applied, expmax, frmin, frmax As Double
            smx15m5X_SetGain(h, 33, 1, 2, 3)
            smx15m5X_SetExposureMs(h, 7.5, applied)
            smx15m5X_SetFrequency(h, 60)
            smx15m5X_GetExposureFramerateMaxMs(h, expmax)
            smx15m5X_GetFrameRateMinMax(h, frmin, frmax)
            smx15m5X_CloseDevice(h)
            f.update_b.PerformClick()
            Assert.Equal("33", f.gain_l.Text)
            Assert.Equal(7.5.ToString("F2"), f.exp_l.Text)
            Assert.Equal(expmax.ToString("F2"), f.expmax_l.Text)
            ' The shown minimum exposure is expected to be 0.1 ms, whatever the camera reports.
            Assert.Equal(0.1.ToString("F2"), f.expmin_l.Text)
            Assert.Equal(frmin.ToString("F2"), f.fratemin_l.Text)
            Assert.Equal(frmax.ToString("F2"), f.fratemax_l.Text)
            Assert.Equal(f.frate_tb.Text, f.frate_l.Text)
            Assert.Equal("60", f.freq_l.Text)
        End Using
    End Sub

    <Fact>
    Sub StreamButtonSwitchesTheStreamMode()
        Using f = ShowForm1()
            f.stream_b.PerformClick()
            Assert.Equal("Stream Off", f.stream_b.Text)
            Assert.Equal(1, StreamMode())
            f.stream_b.PerformClick()
            Assert.Equal("Stream On", f.stream_b.Text)
            Assert.Equal(0, StreamMode())
        End Using
    End Sub

    <Fact>
    Sub ExposureSliderSetsItsShareOfTheRange()
        Using f = ShowForm1()
            Dim h = smx15m5X_OpenDevice(0), expmax, exposure As Double
            smx15m5X_GetExposureFramerateMaxMs(h, expmax)
            ' Position 50 is expected to mean half of the 0.1-to-max range. With a max of 40 ms
            ' that is 0.1 + 0.5*39.9 = 20.05.
            Scroll(f.exp_trb, 50)
            smx15m5X_GetExposureMs(h, exposure)
            smx15m5X_CloseDevice(h)
            Assert.Equal((0.1 + 0.5 * (expmax - 0.1)).ToString("F2"), exposure.ToString("F2"))
            Assert.Equal(exposure.ToString("F2"), f.exp_l.Text)
        End Using
    End Sub

    <Fact>
    Sub GainAllSliderSetsTheFourGains()
        Using f = ShowForm1()
            ' A single slider is expected to write the same value to all four channels.
            Scroll(f.gainall_trb, 77)
            Dim h = smx15m5X_OpenDevice(0), g1, r, g2, b As UInt32
            smx15m5X_GetGain(h, g1, r, g2, b)
            smx15m5X_CloseDevice(h)
            Assert.Equal({77UI, 77UI, 77UI, 77UI}, {g1, r, g2, b})
            Assert.Equal("77", f.gain_l.Text)
        End Using
    End Sub

    <Fact>
    Sub FrameRateSetSetMinAndSetMax()
        Using f = ShowForm1()
            f.frate_tb.Text = "5.5"
            f.setfr_b.PerformClick()
            ' ToString("F2") uses the current culture, so the decimal separator matches however
            ' the form formats the rate.
            Assert.Equal(5.5.ToString("F2"), f.frate_tb.Text)
            Assert.Equal(f.frate_tb.Text, f.frate_l.Text)
            f.setmaxfr_b.PerformClick()
            Dim h = smx15m5X_OpenDevice(0), frmin, frmax As Double
            smx15m5X_GetFrameRateMinMax(h, frmin, frmax)
            smx15m5X_CloseDevice(h)
            Assert.Equal(frmax.ToString("F2"), f.frate_tb.Text)
            f.setminfr_b.PerformClick()
            Assert.Equal(frmin.ToString("F2"), f.frate_tb.Text)
            Assert.Equal(f.frate_tb.Text, f.frate_l.Text)
        End Using
    End Sub

    <Fact>
    Sub TextInTheFrameRateBoxAsksForZeroAndShowsWhatWasApplied()
        Using f = ShowForm1()
            ' Non-numeric text is expected to be sent as a rate of zero. The box then shows the
            ' rate the library applied, 1.00, instead of the typed text.
            f.frate_tb.Text = "fast"
            f.setfr_b.PerformClick()
            Assert.Equal(1.0.ToString("F2"), f.frate_tb.Text)
        End Using
    End Sub

    <Fact>
    Sub FrequencyListSetsTheClock()
        Using f = ShowForm1()
            ' Setting SelectedIndex raises SelectedIndexChanged at once, so the label is already
            ' updated when it is read.
            f.freq_cb.SelectedIndex = 2
            Assert.Equal("30", f.freq_l.Text)
            f.freq_cb.SelectedIndex = 6
            Assert.Equal("95", f.freq_l.Text)
        End Using
    End Sub

    <Fact>
    Sub VideoDrawsTheColourBarsUntilStop()
        Using f = ShowForm1()
            f.show_b.PerformClick()
            Assert.Equal("Stop", f.show_b.Text)
            ' The threshold is one sixteenth of the row, for example 40 of 640 pixels. WaitFor is
            ' needed because frames reach the screen asynchronously.
            Assert.True(WaitFor(Function() RedPixelsOnScreen(f.video_pb) > f.video_pb.Width \ 16))
            Assert.True(RedPixelsIn(f.rgbBuffer, f.video_pb.Width) > f.video_pb.Width \ 16)
            f.show_b.PerformClick()
            Assert.Equal("Start", f.show_b.Text)
            ' Stopping is asynchronous as well, so the mode is polled rather than read once.
            Assert.True(WaitFor(Function() StreamMode() = 0))
        End Using
    End Sub

    <Fact>
    Sub SnapModeWithTheInvertedTriggerShowsThePicture()
        Using f = ShowForm1()
            ' PerformClick returns only after the snapshot attempt ends, so the result and the
            ' picture are checked without waiting.
            f.inverted_chb.Checked = True
            f.pulse_b.PerformClick()
            Assert.Equal("OK", f.snapres_l.Text)
            Assert.True(RedPixelsIn(f.rgbBuffer, f.video_pb.Width) > f.video_pb.Width \ 16)
            Assert.True(RedPixelsOnScreen(f.video_pb) > f.video_pb.Width \ 16)
            Assert.Equal(0, StreamMode())
        End Using
    End Sub

    <Fact>
    Sub SnapModeWithoutATriggerTimesOut()
        Using f = ShowForm1()
            ' The 300 ms lower bound shows that the timeout was honoured, and 3000 ms leaves room
            ' for a slow machine.
            f.tout_tb.Text = "300"
            Dim watch = Diagnostics.Stopwatch.StartNew()
            f.pulse_b.PerformClick()
            Assert.Equal("Time out", f.snapres_l.Text)
            Assert.InRange(watch.ElapsedMilliseconds, 300, 3000)
            Assert.Equal(0, StreamMode())
        End Using
    End Sub

    <Fact>
    Sub ResetScansTheDeviceNumbersAgain()
        Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", "0")
        ' The variable is cleared right after the form starts with no camera, so the reset scan
        ' finds one.
        Dim f = ShowForm1()
        Environment.SetEnvironmentVariable("SMX15M5X_CAMERAS", Nothing)
        Using f
            Dim before = smx15m5X_OpenDevice(0)
            smx15m5X_CloseDevice(before)
            f.reset_b.PerformClick()
            ' The check relies on each open taking the next handle number.
            Dim after = smx15m5X_OpenDevice(0)
            smx15m5X_CloseDevice(after)
            ' The scan opened the camera it found in between.
            Assert.Equal(before + 2, after)
            ' The camera attached after the start is the one that the buttons now drive.
            f.stream_b.PerformClick()
            Assert.Equal(1, StreamMode())
        End Using
    End Sub

    <Fact>
    Sub ClosingTheWindowStopsTheVideoAndClosesItsHandle()
        Dim f = ShowForm1()
        f.show_b.PerformClick()
        ' Waits until streaming is really on, so closing has something to stop.
        Assert.True(WaitFor(Function() StreamMode() = 1))
        f.Close()
        ' Reads the form's private handle after closing. CloseDevice returning False is taken to
        ' mean the form had already closed it.
        Dim handle = CInt(GetType(Form1).GetField("HforThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
        Assert.Equal(0, StreamMode())
        Assert.False(smx15m5X_CloseDevice(handle))
    End Sub
End Class
