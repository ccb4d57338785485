''' <summary>
''' Declares the native entry points of the smx15m5X camera library and one image routine from
''' smximg.dll, plus the structures those calls read or fill. smx15m5X_OpenDevice returns an integer
''' handle, and every other camera call takes that handle as its first argument. All the other calls
''' return a Boolean result and pass values back through ByRef arguments or caller-allocated arrays.
''' The structures are passed by reference to native code, so their field order and types define the
''' memory layout the library works with. Reordering, removing or retyping a field changes that
''' layout.
''' </summary>
Module smx15wrap

    ''' <summary>
    ''' Sent whole by smx15m5X_SetFrameParams. To change one field, read the structure with
    ''' smx15m5X_GetFrameParams, edit that field and write it back, so the other fields keep their
    ''' current values rather than Visual Basic defaults of zero and False.
    ''' </summary>
    Public Structure TFrameParams
        'this propirties must be started and initialized, it means that you can not set params for one or two parametr
        Dim StartX As Integer 'valid values are multiples of 2
        Dim StartY As Integer 'valid values are multiples of 2
        Dim Width As Integer
        Dim Height As Integer
        Dim Decimation As Integer 'valid values 2,4,8
        ''' <summary>
        ''' Depths above 8 do not fit in a Byte. For example, a 10-bit value can reach 1023, so
        ''' those depths need UInt16 storage, which matches the ...16 frame-reading calls.
        ''' </summary>
        Dim ColorDeep As Integer 'valid values 8,10,12,14,16
        Dim MirrorV As Boolean
        Dim MirrorH As Boolean
    End Structure

    ''' <summary>
    ''' Five UInt32 counters with sequential layout take 20 bytes when marshalled inside TFrameInfo.
    ''' </summary>
    Public Structure TStreamStats
        Dim CameraFrames As UInt32
        Dim KernelFrames As UInt32
        Dim UserFrames As UInt32
        Dim TotalResyncs As UInt32
        Dim FrameResyncs As UInt32
    End Structure

    ''' <summary>
    ''' Filled by smx15m5X_CheckEventsState. It nests the two structures above, so any change to
    ''' them also shifts the offsets of Packets and Masks. Packets is a UInt16 and cannot exceed
    ''' 65535.
    ''' </summary>
    Public Structure TFrameInfo
        Dim FrameParams As TFrameParams
        Dim Packets As UInt16
        Dim StreamStats As TStreamStats
        Dim Masks As Byte()
    End Structure

    ' Structure for smx15m5X_GetCameraInfo
    Public Structure TCameraInfo
        Dim SensorType As Integer
        Dim MaxWidth As Integer
        Dim MaxHeight As Integer
        'Reserved fields
        Dim Reserved1 As UInt64
        Dim Reserved2 As UInt64
        Dim Reserved3 As UInt64
        Dim Reserved4 As UInt64
        Dim Reserved5 As UInt64
        Dim Reserved6 As UInt64
        Dim Reserved7 As UInt64
        Dim Reserved8 As UInt64
    End Structure

    ' Structure for smx15m5X_GetCameraInfoEx
    Public Structure TCameraInfoEx
        Dim HWModelID As Int16
        Dim HWVersion As Int16
        Dim HWSerial As UInt32
        Dim FWCVersion As Int16
        Dim FWAVersion As Int16
        Dim Reserved As Byte
    End Structure

    ''' <summary>
    ''' The returned integer is the handle passed to every other smx15m5X call, including
    ''' smx15m5X_CloseDevice and smx15m5X_DeviceReset.
    ''' </summary>
    Public Declare Function smx15m5X_OpenDevice Lib "smx15m5X.DLL" (ByVal DeviceID As Integer) As Integer
    Public Declare Function smx15m5X_CloseDevice Lib "smx15m5X.DLL" (ByVal devHandle As Integer) As Boolean
    Public Declare Function smx15m5X_DeviceReset Lib "smx15m5X.DLL" (ByVal devHandle As Integer) As Boolean

    ''' <summary>
    ''' Both the get and set calls take the structure ByRef, so the native side works on the
    ''' caller's copy in place.
    ''' </summary>
    Public Declare Function smx15m5X_GetFrameParams Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef Params As TFrameParams) As Boolean
    Public Declare Function smx15m5X_SetFrameParams Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef Params As TFrameParams) As Boolean

    Public Declare Function smx15m5X_GetCameraInfo Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef CameraInfo As TCameraInfo) As Boolean
    Public Declare Function smx15m5X_GetCameraInfoEx Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef CameraInfoEx As TCameraInfoEx) As Boolean
    Public Declare Function smx15m5X_GetStreamMode Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef smode As Integer) As Boolean
    Public Declare Function smx15m5X_SetStreamMode Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal smode As Integer) As Boolean

    ''' <summary>
    ''' Exposure comes in three families: raw UInt32 values here, ExposureTime values, and
    ''' millisecond Doubles. Each family has its own min/max and frame-rate-limited maximum queries,
    ''' and values from one family should not be passed to another.
    ''' </summary>
    Public Declare Function smx15m5X_GetExposureMinMax Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef expmin As UInt32, ByRef expmax As UInt32) As Boolean
    Public Declare Function smx15m5X_GetExposureFramerateMax Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef expmax As UInt32) As Boolean
    Public Declare Function smx15m5X_GetExposure Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef exposure As UInt32) As Boolean
    Public Declare Function smx15m5X_SetExposure Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal exposure As UInt32) As Boolean

    Public Declare Function smx15m5X_GetExposureTimeMinMax Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef exptimemin As UInt32, ByRef exptimemax As UInt32) As Boolean
    Public Declare Function smx15m5X_GetExposureTimeFramerateMax Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef ExposureTime As UInt32) As Boolean
    Public Declare Function smx15m5X_GetExposureTime Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef ExposureTime As UInt32) As Boolean
    Public Declare Function smx15m5X_SetExposureTime Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal ExposureTime As UInt32) As Boolean


    Public Declare Function smx15m5X_GetExposureMinMaxMs Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef expminMs As Double, ByRef expmaxMs As Double) As Boolean
    Public Declare Function smx15m5X_GetExposureFramerateMaxMs Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef expMaxMs As Double) As Boolean
    Public Declare Function smx15m5X_GetExposureMs Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef expMs As Double) As Boolean
    ''' <summary>
    ''' The exposure actually applied comes back in expSetMs. Read that value rather than assuming
    ''' the requested expMs was met exactly.
    ''' </summary>
    Public Declare Function smx15m5X_SetExposureMs Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal expMs As Double, ByRef expSetMs As Double) As Boolean


    ''' <summary>
    ''' Gain is read and written per colour channel in the order G1, R, G2, B. smx15m5X_SetAllGain
    ''' writes one value for all channels in a single call.
    ''' </summary>
    Public Declare Function smx15m5X_GetGain Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef G1 As UInt32, ByRef R As UInt32, ByRef G2 As UInt32, ByRef B As UInt32) As Boolean
    Public Declare Function smx15m5X_SetGain Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal G1 As UInt32, ByVal R As UInt32, ByVal G2 As UInt32, ByVal B As UInt32) As Boolean
    Public Declare Function smx15m5X_SetAllGain Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal Val As UInt32) As Boolean

    ''' <summary>
    ''' Eight frame readers differ by pixel type (UInt16 or Byte) and by the Ex and Ready variants.
    ''' Each takes a caller-allocated array, which the runtime pins and passes as a pointer for the
    ''' library to fill, with BufSize giving its capacity.
    ''' </summary>
    Public Declare Function smx15m5X_GetFrame16 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As UInt16(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameEx16 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As UInt16(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameReady16 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As UInt16(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameReadyEx16 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As UInt16(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrame8 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As Byte(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameEx8 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As Byte(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameReady8 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As Byte(), ByVal BufSize As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameReadyEx8 Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal BufferPtr As Byte(), ByVal BufSize As UInt32) As Boolean

    ''' <summary>
    ''' Frequency can be set as whole MHz through these UInt32 calls, or with fractional precision
    ''' through the Double variants below.
    ''' </summary>
    Public Declare Function smx15m5X_GetFrequency Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef FrequencyMHz As UInt32) As Boolean
    Public Declare Function smx15m5X_SetFrequency Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal FrequencyMHz As UInt32) As Boolean

    Public Declare Function smx15m5X_GetFrequencyD Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef FrequencyMHz As Double) As Boolean
    Public Declare Function smx15m5X_SetFrequencyD Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal FrequencyMHz As Double) As Boolean

    ''' <summary>
    ''' smx15m5X_SetFrameRate returns the applied rate in FrameRateSet. smx15m5X_SetMinFrameRate and
    ''' smx15m5X_SetMaxFrameRate take only the handle and need no value from the caller.
    ''' </summary>
    Public Declare Function smx15m5X_GetFrameRateMinMax Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef FrameRateMin As Double, ByRef FrameRateMax As Double) As Boolean
    Public Declare Function smx15m5X_GetFrameRate Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByRef FrameRate As Double) As Boolean
    Public Declare Function smx15m5X_SetFrameRate Lib "smx15m5X.DLL" (ByVal DeviceHandle As Integer, ByVal FrameRate As Double, ByRef FrameRateSet As Double) As Boolean
    Public Declare Function smx15m5X_SetMinFrameRate Lib "smx15m5X.DLL" (ByVal devHandle As Integer) As Boolean
    Public Declare Function smx15m5X_SetMaxFrameRate Lib "smx15m5X.DLL" (ByVal devHandle As Integer) As Boolean

    ''' <summary>
    ''' Frame time is an alternative UInt32 control beside the Double frame-rate calls above, with
    ''' its own min/max query.
    ''' </summary>
    Public Declare Function smx15m5X_GetFrameTimeMinMax Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef FrameTimeMin As UInt32, ByRef FrameTimeMax As UInt32) As Boolean
    Public Declare Function smx15m5X_GetFrameTime Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef FrameTime As UInt32) As Boolean
    Public Declare Function smx15m5X_SetFrameTime Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal FrameTime As UInt32) As Boolean

    ''' <summary>
    ''' The black level is a UInt16, so values above 65535 cannot be passed.
    ''' </summary>
    Public Declare Function smx15m5X_GetRowBlackLevel Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef Level As UInt16) As Boolean
    Public Declare Function smx15m5X_SetRowBlackLevel Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal Level As UInt16) As Boolean

    ''' <summary>
    ''' A Visual Basic Boolean in a Declare statement is marshalled by default as a 4-byte Win32
    ''' BOOL, and this applies to every Boolean argument and return value in this module.
    ''' </summary>
    Public Declare Function smx15m5X_GetGlobalResetRelease Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef Level As Boolean) As Boolean
    Public Declare Function smx15m5X_SetGlobalResetRelease Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal Level As Boolean) As Boolean

    ''' <summary>
    ''' The timeout and the inversion flag are read and written together. To change one of them,
    ''' read both first.
    ''' </summary>
    Public Declare Function smx15m5X_GetSnapshotParams Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef TimeoutMs As UInt32, ByRef Inverted As Boolean) As Boolean
    Public Declare Function smx15m5X_SetSnapshotParams Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal TimeoutMs As UInt32, ByVal Inverted As Boolean) As Boolean

    ''' <summary>
    ''' All four strobe settings are written in one call, so changing only Enabled still requires
    ''' passing the current start, end and inversion values.
    ''' </summary>
    Public Declare Function smx15m5X_GetStrobeParams Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef StrobeStart As UInt32, ByRef StrobeEnd As UInt32, ByRef Inverted As Boolean, ByRef Enabled As Boolean) As Boolean
    Public Declare Function smx15m5X_SetStrobeParams Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal StrobeStart As UInt32, ByVal StrobeEnd As UInt32, ByVal Inverted As Boolean, ByVal Enabled As Boolean) As Boolean

    Public Declare Function smx15m5X_GetEventsState Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef Bit As Byte) As Boolean
    ''' <summary>
    ''' Value and Mask are single bytes, so at most eight event bits can be addressed per call.
    ''' </summary>
    Public Declare Function smx15m5X_SetEventsState Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByVal Value As Byte, ByVal Mask As Byte) As Boolean
    ''' <summary>
    ''' Besides the Value and Mask bytes, this call fills the caller's TFrameInfo by reference.
    ''' </summary>
    Public Declare Function smx15m5X_CheckEventsState Lib "smx15m5X.dll" (ByVal DeviceHandle As Integer, ByRef FrameInfo As TFrameInfo, ByVal Value As Byte, ByVal Mask As Byte) As Boolean

    '    bilinear24grbg(uint8_t *rawbuffer, uint32_t Width, uint32_t Height, uint8_t *rgbbuffer)
    Public Declare Function bilinear24grbg Lib "smximg.dll" (ByVal rawbuffer As Byte(), ByVal Width As UInt32, ByVal Height As UInt32, ByVal rgbbuffer As Byte()) As Boolean


End Module
