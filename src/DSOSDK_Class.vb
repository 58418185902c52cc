Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Every member is a Shared DllImport declaration with no body, so the class holds no state of
''' its own and each call goes straight into DSOSDK.dll. The DLL is located on the first call,
''' not when the class loads. A missing file therefore surfaces as DllNotFoundException at that
''' first call, and a DLL whose bitness differs from the process surfaces as
''' BadImageFormatException. No CharSet or CallingConvention is named, so strings cross as ANSI
''' and the convention is Winapi, which on Windows is the __stdcall in the prototype comments.
''' Byte(), Double() and Integer() parameters reach the library as a pointer to the first
''' element, and no length goes with them. The caller must size each array for the most the
''' library may write before making the call. These arrays are blittable and pinned for the
''' duration of the call, so whatever the library writes is visible in the managed array once
''' the call returns.
''' </summary>
Public Class DSOSDK_Class

    ''' <summary>
    ''' No native prototype is given for this function. All three arguments are passed by value,
    ''' and each Boolean crosses as a 4-byte Win32 BOOL under default marshalling. The Boolean
    ''' result is read the same way, so any nonzero return from the library counts as True.
    ''' </summary>
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetEnv(ByVal iUsbSpeed As Integer, ByVal fDsoThread As Boolean, _
                                         ByVal fDsoUnplugDetect As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' The path crosses as an in-only, null-terminated ANSI string. Characters outside the
    ''' system code page may not arrive intact, so a directory name with such characters can
    ''' point the library somewhere other than intended. Passing Nothing sends a null pointer
    ''' rather than an empty string.
    ''' </summary>
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetWorkDir(ByVal lpsDirectory As String) As Boolean
    End Function

    ''' <summary>
    ''' This import takes no arguments and returns a plain Integer, with no prototype comment to
    ''' say what its values mean. None of the imports in this class sets SetLastError, so
    ''' Marshal.GetLastWin32Error carries nothing reliable after a failed call here. A False or
    ''' zero result from the other functions gives no further detail through the Win32 error
    ''' path.
    ''' </summary>
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetErrorCodeEx() As Integer
    End Function

    ' int      __stdcall    uDsoSDKInit(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKInit() As Integer
    End Function

    ' int      __stdcall    uDsoSDKInitStack(char *szSNString);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKInitStack(ByVal szSNString As String) As Integer
    End Function

    ' bool     __stdcall    uDsoSDKSelectGroup(int iGroup);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSelectGroup(ByVal iGroup As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKShutdown(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKShutdown() As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetVendorName(int iDevice,
    '                                               unsigned char *szVendorName);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetVendorName(ByVal iDevice As Integer, _
                                                ByVal szVendorName() As Byte) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetProductName(int iDevice,
    '                                               unsigned char *szProductName);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetProductName(ByVal iDevice As Integer, _
                                                  ByVal szProductName() As Byte) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool     __stdcall    uDsoSDKGetSerialNum(int iDevice,
    '                                               unsigned char *szSerialNum);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetSerialNum(ByVal iDevice As Integer, _
                                              ByVal szSerialNum() As Byte) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetHwVer(int iDevice,
    '                                               unsigned char *szHwVer);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetHwVer(ByVal iDevice As Integer, _
                                           ByRef piHwVer As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetFwVer(int iDevice,
    '                                               unsigned char *szFwVer);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetFwVer(ByVal iDevice As Integer, _
                                           ByRef piFwVer As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetProductID(int iDevice,
    '                                               unsigned char *szProductID);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetProductID(ByVal iDevice As Integer, _
                                                 ByRef piProductID As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool     __stdcall    uDsoSDKGetCalibrationData(int iDevice,
    '                                               double *pdbValue);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetCalibrationData(ByVal iDevice As Integer, ByVal pdbValue() As Double) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set ini for offset calibration and PWL, SCU 

    ' bool __stdcall uDsoSDKReadIniFile(char *szFilePathName);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKReadIniFile(ByVal szFilePathName As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set channel parameters

    '------Set Bandwidth Limit (Low profile)
    'BWL_OFF  = 0,       // Full bandwidth
    'BWL_20M  = 1,       // 20MHz BW
    'BWL_100M = 2,       // 100MHz BW
    ' bool __stdcall uDsoSDKSetBWL(int iCh, int iBwlFlag)
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetBWL(ByVal iCh As Integer, ByVal iBwlFlag As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set Coupling Mode
    'AC_1M = 0,
    'DC_1M = 1,
    'DC_50 = 2,
    'GND_1M = 3,
    ' bool __stdcall uDsoSDKSetCoupling(int iCh, int iCouplingFlag);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetCoupling(ByVal iCh As Integer, ByVal iCouplingFlag As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set channel switch
    ' bool __stdcall uDsoSDKSetChOnOff(int iCh, int bChOn);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetChOnOff(ByVal iCh As Integer, ByVal bChOn As Boolean) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetAcquireMode(int iCh, int iAcquireMode);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetAcquireMode(ByVal iCh As Integer, ByVal iAcquireMode As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetTrigCouple(int iTrigCoupleFlag);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetTrigCouple(ByVal iTrigCoupleFlag As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set vertical parameters
    ' bool __stdcall uDsoSDKSetVoltDiv(int iCh, int iVoltDiv_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetVoltDiv(ByVal iCh As Integer, ByVal iVoltDiv_uV As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetVoltDivEx(int iCh, int iVoltDiv_uV); // used to set by a probe value
    ' iVoltDiv_uV is probe count, 1, 10, 100, 1000
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetVoltDivEx(ByVal iCh As Integer, ByVal iVoltDiv_uV As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetVoltPos(int iCh, int iPosition);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetVoltPos(ByVal iCh As Integer, ByVal iPosition As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetVoltOfs(int iCh, int iVoltOfs_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetVoltOfs(ByVal iCh As Integer, ByVal iVoltOfs_uV As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetHwBit(int iHwBit);
    ' Hardware Sample Depth
    ' 1 = 10bit
    ' 2 = 8bit
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetHwBit(ByVal iHwBit As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Set horizontal parameters
    ' bool __stdcall uDsoSDKSetSampleRate(Int64 i64SampleRate);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetSampleRate(ByVal i64SampleRate As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetRecordLength(int iRecordLength);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetRecordLength(ByVal iRecordLength As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    'PRE_TRIG_POS   = 0,       // Use trigger position setting
    'PRE_TRIG_CUSTOM= 1,       // Use custom wait time
    'PRE_TRIG_TYPICAL = 2,     // Use time = recordlength(tf + ts))
    'PRE_TRIG_MAXIMUM = 3    // Maximum wait time
    ' bool __stdcall uDsoSDKSetWaitMode(int iWaitMode, Int64 i64CustomWaitTime_ps);

    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetWaitMode(ByVal iWaitMode As Integer, ByVal i64CustomWaitTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetDelayTime(Int64 i64DelayTime_ps);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetDelayTime(ByVal i64DelayTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetHoldoffTime(Int64 i64HoldOffTime_ps);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetHoldoffTime(ByVal i64HoldOffTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetTrigPos(Int64 i64TrigPosition);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetTrigPos(ByVal i64TrigPosition As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    '------Set trigger parameters
    ' bool __stdcall uDsoSDKSetEdgeTrig(int iCh, int iSlope, Int64 i64Threshold_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetEdgeTrig(ByVal iCh As Integer, ByVal iSlope As Integer, ByVal i64Threshold_uV As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetVideoTrig(int iCh, int iMode, int iScanline);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetVideoTrig(ByVal iCh As Integer, ByVal iMode As Integer, ByVal iScanline As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    ' bool __stdcall uDsoSDKSetRuntTrig(int iCh, int iPolarity, int iCompareType, int iEqualRange, Int64 i64Width_ps, Int64 i64Threshold1_uV, Int64 i64Threshold2_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetRuntTrig(ByVal iCh As Integer, ByVal iPolarity As Integer, ByVal iCompareType As Integer, ByVal iEqualRange As Integer, ByVal i64Width_ps As Long, _
                                              ByVal i64Threshold1_uV As Long, ByVal i64Threshold2_uV As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetWidthTrig(int iCh, int iPolarity, int iCompareType, int iEqualRange, Int64 i64Width_ps, Int64 i64Threshold_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetWidthTrig(ByVal iCh As Integer, ByVal iPolarity As Integer, ByVal iCompareType As Integer, ByVal iEqualRange As Integer, ByVal i64Width_ps As Long, _
                                               ByVal i64Threshold_uV As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetPatternTrig(int iSrcA, int iSrcB, int iNotA, int iNotB, int iAndOr, Int64 i64Width_ps, Int64 i64ThresholdA_uV, Int64 i64ThresholdB_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetPatternTrig(ByVal iSrcA As Integer, ByVal iSrcB As Integer, ByVal iNotA As Integer, ByVal iNotB As Integer, ByVal iAndOr As Integer, ByVal i64Width_ps As Long, _
                                                 ByVal i64ThresholdA_uV As Long, ByVal i64ThresholdB_uV As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKSetStateTrig(int iSrcA, int iSrcB, int iNotA, int iNotB, int iAndOr, Int64 i64ThresholdA_uV, Int64 i64ThresholdB_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetStateTrig(ByVal iSrcA As Integer, ByVal iSrcB As Integer, ByVal iNotA As Integer, ByVal iNotB As Integer, ByVal iAndOr As Integer, ByVal i64ThresholdA_uV As Long, _
                                               ByVal i64ThresholdB_uV As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKSetting(int iCh, int iItem, Int64 iValue);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKSetting(ByVal iCh As Integer, ByVal iItem As Integer, ByVal iValue As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Start base on current settings: Vertical, Horizontal, trigger... etc.
    'bool __stdcall uDsoSDKCaptureEx(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKCaptureEx() As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Read Capture data in mv
    ' bool __stdcall uDsoSDKReadDbl_mv(int iDev, int *iFlag, double *lpdbDst, int *iProbe);
    ' Return value in mv double buffer and Probe count info.
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKReadDbl_mv(ByVal iDev As Integer, ByRef iFlag As IntPtr, ByVal lpdbDst() As Double, _
                                             ByVal iProbe() As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean

    End Function

    '------Read Capture data in uv

    ' bool __stdcall uDsoSDKReadDbl_uv(int iDev, int *iFlag, double *lpdbDst, int *iProbe);
    ' Return value in uv double buffer and Probe count info.
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKReadDbl_uv(ByVal iDev As Integer, ByRef iFlag As IntPtr, ByVal lpdbDst() As Double, _
                                             ByVal iProbe() As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKStop(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKStop() As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' int  __stdcall uDsoSDKGetStatus(int iDev);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetStatus(ByVal iDev As Integer) As Integer
    End Function

    ' bool __stdcall uDsoSDKDataReady(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKDataReady() As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKForceTrig(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKForceTrig() As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------Get Device Count
    ' int __stdcall uDsoSDKGetDeviceCount(void);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetDeviceCount() As Integer
    End Function

    '------Get Channel setup

    ' bool __stdcall uDsoSDKGetChOnOff(int iCh);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetChOnOff(ByVal iCh As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKGetBWL(int iDev, int *iBwl); 
    '*iBwl: 0: OFF, 1: 20MHz Mode, 2: 100 MHz Mode
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetBWL(ByVal iCh As Integer, ByRef iBwl As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKGetCoupling(int iDev, int *iCoupling);
    '*iCoupling: 0: AC_1M, 1: DC_1M, 2: DC_50, 3: GND_1M
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetCoupling(ByVal iCh As Integer, ByRef iCoupling As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' bool __stdcall uDsoSDKGetAcquireMode(int iCh, int *iAcquireMode);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetAcquireMode(ByVal iCh As Integer, ByRef iAcquireMode As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' TCplAC_1M      = 0,
    ' TCplDC_50      = 1,
    ' bool __stdcall uDsoSDKGetTrigCouple(int *iTrigCoupleFlag);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetTrigCouple(ByRef iTrigCoupleFlag As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetVoltDiv(int iCh, int *iVoltDiv_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetVoltDiv(ByVal iCh As Integer, ByRef iVoltDiv_uV As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetVoltPos(int iCh, int *iPosition);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetVoltPos(ByVal iCh As Integer, ByRef iPosition As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    ' bool __stdcall uDsoSDKGetVoltOfs(int iCh, int *iVoltOfs_uV);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetVoltOfs(ByVal iCh As Integer, ByRef iVoltOfs_uV As Integer) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetSampleRate(Int64 *i64SampleRate);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetSampleRate(ByRef i64SampleRate As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetRecordLength(int *iRecordLength);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetRecordLength(ByRef iRecordLength As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetWaitMode(int *iWaitMode, Int64 *i64CustomWaitTime_ps);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetWaitMode(ByRef iWaitMode As IntPtr, ByRef i64CustomWaitTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetDelayTime(Int64 *i64DelayTime_ps);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetDelayTime(ByRef i64DelayTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetHoldoffTime(Int64 *i64HoldOffTime_ps);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetHoldoffTime(ByRef i64HoldOffTime_ps As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetTrigPos(Int64 *i64TrigPosition);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetTrigPos(ByRef i64TrigPosition As Long) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' bool __stdcall uDsoSDKGetHwBit(int *iHwBit);
    <DllImport("DSOSDK.dll")> _
    Public Shared Function uDsoSDKGetHwBit(ByRef iHwBit As IntPtr) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


End Class
