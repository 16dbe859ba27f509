' Exposes the native datamaxsdk.dll library to .NET code as instance methods that each forward
' their arguments to one P/Invoke declaration and hand back its SDK_RET_E code unchanged. Almost
' every call names one device by its serial string, which is sent together with its length in
' characters; init, deInit, registerCbFoundDeviceNwk, searchDevices and getVersion are the only
' ones without a serial. Settings are read through ByRef or StringBuilder out parameters and
' written through value parameters, scoped by job and often by bank or pin. Data that arrives
' later, such as found devices, connection changes, images, MTF results, decodes and job lists,
' comes back through the delegate types declared here, which callers pass to the register methods.
' The class keeps no state, so call order and the lifetime of callback delegates are left to the
' caller.
Imports System.Runtime.InteropServices

Public Class clsDatamaxPlusSDKHelper

    ''' <summary>
    ''' Library name shared by every DllImport in the class. P/Invoke binds each entry point on its
    ''' first call, not when the class is constructed, so a missing or unloadable DLL shows up as an
    ''' exception from whichever wrapper is called first.
    ''' </summary>
    Private Const datamaxsdk As String = "datamaxsdk.dll"
    ''' <summary>
    ''' Buffer capacity in characters, used only by getVersion; every other string getter takes a
    ''' StringBuilder that the caller has already sized.
    ''' </summary>
    Private Const charLen = 256

    ''' <summary>
    ''' Codes of the connection calls, as the SDK_RET_E values they are returned as: isConnected
    ''' answers RET_OK for a device that is already connected.
    ''' </summary>
    Public Enum SDKReturnCode
        ''' <summary>
        ''' Sole member; because it has the same value as RET_OK, comparing an isConnected result
        ''' with it is identical to comparing with RET_OK, and every other SDK_RET_E code has no
        ''' name in this enum.
        ''' </summary>
        Rc_SDK_Device_Already_Connected = SDK_RET_E.RET_OK
    End Enum

    ''' <summary>
    ''' The constructor does nothing: the class has no fields and every native entry point is
    ''' Shared, so separate instances reach the same loaded library and behave identically.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the native initialize result as is; the wrapper does not record success, so nothing
    ''' here prevents later calls after a failed init.
    ''' </summary>
    Public Function init() As SDK_RET_E
        init = SDK_initialize()
    End Function

    ''' <summary>
    ''' Mirror of init with no arguments; like init, its code is only passed through, and the class
    ''' does not stop further calls after it.
    ''' </summary>
    Public Function deInit() As SDK_RET_E
        deInit = SDK_deInitialize()
    End Function

    ''' <summary>
    ''' Hands a CallBackFoundDevice delegate to the SDK as a stdcall function pointer; it is the
    ''' only registration without a serial. The marshaled pointer stays valid only while the
    ''' delegate object is alive, and this class keeps no reference to it, so the caller must hold
    ''' the delegate in a field for as long as the SDK may call it.
    ''' </summary>
    Public Function registerCbFoundDeviceNwk(cb As CallBackFoundDevice) As SDK_RET_E
        registerCbFoundDeviceNwk = SDK_registerCbFoundDeviceNwk(cb)
    End Function

    ''' <summary>
    ''' Takes no arguments and returns only a code; device details never come back from this call,
    ''' and CallBackFoundDevice, whose NwkDeviceParam carries no serial argument, is the only
    ''' delegate type here shaped for that data.
    ''' </summary>
    Public Function searchDevices() As SDK_RET_E
        searchDevices = SDK_searchDevices()
    End Function

    ''' <summary>
    ''' Registers a connection-change delegate for one serial. As in every wrapper that takes a
    ''' serial, sSn.Length is evaluated before the native call, so a Nothing serial throws
    ''' NullReferenceException in managed code and the SDK is never reached. The length is the count
    ''' of UTF-16 characters, which matches the byte count of the ANSI text the default marshaling
    ''' sends only when each character fits in one byte; an 8-character ASCII serial gives len 8.
    ''' </summary>
    Public Function registerCbConnected(cb As CallBackConnected, sSn As String) As SDK_RET_E
        registerCbConnected = SDK_registerCbConnectStatusChange(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Registration is per serial, so each device can have its own MTF handler; the same keep-alive
    ''' rule as registerCbFoundDeviceNwk applies to the delegate.
    ''' </summary>
    Public Function registerCbRecvMTF(cb As CallBackRecvMTF, sSn As String) As SDK_RET_E
        registerCbRecvMTF = SDK_registerCbReceiveMTF(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' getLensParam has no out parameter, so in this file the only route for LensParam data into
    ''' managed code is the CallBackRecvLensParam delegate registered here.
    ''' </summary>
    Public Function registerCbRecvLensParam(cb As CallBackRecvLensParam, sSn As String) As SDK_RET_E
        registerCbRecvLensParam = SDK_registerCbReceiveLensParam(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' takePicture likewise returns only a code; NwkImage data reaches managed code in this file
    ''' solely through CallBackRecvImage.
    ''' </summary>
    Public Function registerCbRecvImage(cb As CallBackRecvImage, sSn As String) As SDK_RET_E
        registerCbRecvImage = SDK_registerCbReceiveImage(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Calls the native connectAsync entry, whose serial is marshaled as an explicit LPStr. The
    ''' wrapper returns as soon as that call returns and does not wait for or check the link;
    ''' isConnected and the connection delegate are the means shown here to learn the outcome.
    ''' </summary>
    Public Function connectDevice(sn As String) As SDK_RET_E
        connectDevice = SDK_connectAsync(sn, sn.Length)
    End Function

    ''' <summary>
    ''' The result is a status code, not a Boolean, so callers test it with an equality check
    ''' against Rc_SDK_Device_Already_Connected rather than treating it as True or False.
    ''' </summary>
    Public Function isConnected(sn As String) As SDK_RET_E
        isConnected = SDK_isConnected(sn, sn.Length)
    End Function

    ''' <summary>
    ''' This declaration has no LPStr attribute, but with DllImport's default ANSI character set the
    ''' serial is sent as the same narrow string as in connectDevice.
    ''' </summary>
    Public Function disconnectDevice(sSn As String) As SDK_RET_E
        disconnectDevice = SDK_disconnect(sSn, sSn.Length)
    End Function


    ''' <summary>
    ''' Writes a value for one job and bank; jobId and bankId are passed without any range check, so
    ''' validation, if any, is the SDK's. time is unsigned 32-bit: values above Integer.MaxValue can
    ''' be sent, negative ones cannot.
    ''' </summary>
    Public Function setExposureTime(jobId As Integer, bankId As Integer, time As UInteger, sSn As String) As SDK_RET_E
        setExposureTime = SDK_IMG_setExposureTime(jobId, bankId, time, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' ByRef makes time a pointer the SDK writes through; if the SDK leaves it untouched the caller
    ''' keeps its old value, so the returned code should be checked before the value is trusted.
    ''' </summary>
    Public Function getExposureTime(jobId As Integer, bankId As Integer, ByRef time As UInteger, sSn As String) As SDK_RET_E
        getExposureTime = SDK_IMG_getExposureTime(jobId, bankId, time, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' UShort limits gain to 0 through 65535 before it reaches the SDK; converting a larger number
    ''' to UShort fails at the caller with OverflowException under VB's default overflow checking.
    ''' </summary>
    Public Function setGain(jobId As Integer, bankId As Integer, val As UShort, sSn As String) As SDK_RET_E
        setGain = SDK_IMG_setGain(jobId, bankId, val, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same out-parameter rule as getExposureTime; the 16-bit value is written straight into the
    ''' caller's variable.
    ''' </summary>
    Public Function getGain(jobId As Integer, bankId As Integer, ByRef pVal As UShort, sSn As String) As SDK_RET_E
        getGain = SDK_IMG_getGain(jobId, bankId, pVal, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Addresses a bank but takes no job id, unlike the IMG setters, and chooses the image encoding
    ''' through ImageFormat_E.
    ''' </summary>
    Public Function takePicture(bankId As Integer, ef As ImageFormat_E, sSn As String) As SDK_RET_E
        takePicture = SDK_takePicture(bankId, ef, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Only the serial is sent; see registerCbRecvLensParam for where lens data can arrive.
    ''' </summary>
    Public Function getLensParam(sSn As String) As SDK_RET_E
        getLensParam = SDK_getLensParam(sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Enum arguments cross the boundary as their underlying integers, so ExposureMode_E, like
    ''' every enum passed in this class, must number its members exactly as the SDK does.
    ''' </summary>
    Public Function setExposureMode(jobId As Integer, bankId As Integer, val As ExposureMode_E, sSn As String) As SDK_RET_E
        setExposureMode = SDK_IMG_setExposureMode(jobId, bankId, val, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The SDK writes the mode as an integer into the caller's variable; a number with no matching
    ''' ExposureMode_E member still lands in it unchanged.
    ''' </summary>
    Public Function getExposureMode(jobId As Integer, bankId As Integer, ByRef pval As ExposureMode_E, sSn As String) As SDK_RET_E
        getExposureMode = SDK_IMG_getExposureMode(jobId, bankId, pval, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' rectCnt is taken as given and never compared with rect.Length, so keeping it no larger than
    ''' the array is the caller's job; for three regions, pass a three-element array and 3.
    ''' </summary>
    Public Function setMtfROI(rect As Rect(), rectCnt As Integer, sSn As String) As SDK_RET_E
        setMtfROI = SDK_setMtfROI(rect, rectCnt, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The only wrapper with a default serial: called with no argument it sends an empty string
    ''' with length 0 instead of throwing, and what that selects is left to the SDK.
    ''' </summary>
    Public Function calcMTF(Optional sSn As String = "") As SDK_RET_E
        calcMTF = SDK_calcMTF(sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' vol is a signed Integer sent unchanged for the given job and bank.
    ''' </summary>
    Public Function setLensVol(jobId As Integer, bankId As Integer, vol As Integer, sSn As String) As SDK_RET_E
        setLensVol = SDK_setLensVol(jobId, bankId, vol, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The Single crosses as a 4-byte float; the call has no job or bank argument.
    ''' </summary>
    Public Function setCalibration(val As Single, sSn As String) As SDK_RET_E
        setCalibration = SDK_setCalibration(val, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Boolean parameters marshal by default as a 4-byte Win32 BOOL, so True arrives as 1 and False
    ''' as 0; every Boolean in this class, ByRef or not, is sent this way.
    ''' </summary>
    Public Function setTempCompensition(en As Boolean, sSn As String) As SDK_RET_E
        setTempCompensition = SDK_setTempCompensition(en, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Allocates a 256-character StringBuilder, passes it with its capacity, and returns the SDK's
    ''' text through ver; unlike the other string getters, the caller supplies no buffer.
    ''' </summary>
    Public Function getVersion(ByRef ver As String) As SDK_RET_E
        Dim buflen As Integer = charLen
        Dim sBuf As New Text.StringBuilder(buflen)
        ' buflen goes ByRef so the SDK can report a length back, but that value is discarded after
        ' the call; only the buffer contents are used.
        Dim ret = SDK_getVersion(sBuf, buflen)
        ' Runs whatever code came back, so on failure ver holds whatever the buffer holds, which
        ' is an empty string if the SDK wrote nothing; text longer than the capacity cannot be
        ' returned in full.
        ver = sBuf.ToString
        getVersion = ret
    End Function

    ''' <summary>
    ''' Errors arrive per serial as an Error_E plus the serial string; the delegate must be kept
    ''' referenced by the caller like every other registered callback.
    ''' </summary>
    Public Function registerCbError(cb As CallBackError, sSn As String) As SDK_RET_E
        registerCbError = SDK_registerCbError(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Work mode belongs to a job and has no bank argument.
    ''' </summary>
    Public Function setWorkMode(jobId As Integer, wmode As WorkMode_E, sSn As String) As SDK_RET_E
        setWorkMode = SDK_WM_setWorkMode(jobId, wmode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Reads the job's mode into the caller's variable; the same enum-numbering rule as
    ''' ExposureMode_E applies.
    ''' </summary>
    Public Function getWorkMode(jobId As Integer, ByRef pWmode As WorkMode_E, sSn As String) As SDK_RET_E
        getWorkMode = SDK_WM_getWorkMode(jobId, pWmode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Enables or disables one bank of one job; the wrapper does not query getBankCount first.
    ''' </summary>
    Public Function setBankEnable(jobId As Integer, bankId As Integer, bEnable As Boolean, sSn As String) As SDK_RET_E
        setBankEnable = SDK_IMG_setBankEnable(jobId, bankId, bEnable, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The flag returns as a 4-byte BOOL and is converted back to a VB Boolean.
    ''' </summary>
    Public Function getBankEnable(jobId As Integer, bankId As Integer, ByRef pbEnable As Boolean, sSn As String) As SDK_RET_E
        getBankEnable = SDK_IMG_getBankEnable(jobId, bankId, pbEnable, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' [on] is bracketed because On is a VB keyword; the switch applies to the device with no job
    ''' id.
    ''' </summary>
    Public Function ctlTrigger([on] As Boolean, sSn As String) As SDK_RET_E
        ctlTrigger = SDK_ctlTrigger([on], sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Chooses the job by id alone; the id is not checked against the job list.
    ''' </summary>
    Public Function setStartupJob(nJobId As Integer, sSn As String) As SDK_RET_E
        setStartupJob = SDK_setStartupJob(nJobId, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The current job id is written to the caller's variable through the pointer.
    ''' </summary>
    Public Function getCurJobId(ByRef pnJobId As Integer, sSn As String) As SDK_RET_E
        getCurJobId = SDK_getCurJobId(pnJobId, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The bank count comes back through the ByRef variable; the class never uses it itself, so any
    ''' bound on bankId derived from it is for the caller to apply.
    ''' </summary>
    Public Function getBankCount(nJobId As Integer, ByRef pnBankCount As Integer, sSn As String) As SDK_RET_E
        getBankCount = SDK_getBankCount(nJobId, pnBankCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' mm is a signed Integer distance sent for one job and bank.
    ''' </summary>
    Public Function setFocusDistance(nJobId As Integer, bankId As Integer, mm As Integer, sSn As String) As SDK_RET_E
        setFocusDistance = SDK_IMG_setFocusDistance(nJobId, bankId, mm, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Reads the distance for one job and bank into pmm.
    ''' </summary>
    Public Function getFocusDistance(nJobId As Integer, bankId As Integer, ByRef pmm As Integer, sSn As String) As SDK_RET_E
        getFocusDistance = SDK_IMG_getFocusDistance(nJobId, bankId, pmm, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' rect is passed ByRef, so the Rect goes as a pointer and any change the SDK makes to it is
    ''' visible to the caller afterwards; this is a single region, unlike the array in setMtfROI.
    ''' </summary>
    Public Function startAutoFocus(ByRef rect As Rect, sSn As String) As SDK_RET_E
        startAutoFocus = SDK_IMG_startAutoFocus(rect, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The sensitivity value travels as a plain Integer under the name ms.
    ''' </summary>
    Public Function setPresSensitivity(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        setPresSensitivity = SDK_WM_Pres_setSensitivity(jobId, ms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Reads the per-job value into pms.
    ''' </summary>
    Public Function getPresSensitivity(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        getPresSensitivity = SDK_WM_Pres_getSensitivity(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Device-wide on/off with no job id.
    ''' </summary>
    Public Function setLiveViewOn(bOn As Boolean, sSn As String) As SDK_RET_E
        setLiveViewOn = SDK_setLiveViewOn(bOn, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Re-read delay, decode timeout and total timeout below are three separate per-job millisecond
    ''' values; no relation between them is enforced in this class.
    ''' </summary>
    Public Function setReReadDelay(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        setReReadDelay = SDK_DEC_setReReadDelay(jobId, ms, sSn, sSn.Length)
    End Function

    Public Function getReReadDelay(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        getReReadDelay = SDK_DEC_getReReadDelay(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Sets the decode timeout on its own; it is not compared with the total timeout.
    ''' </summary>
    Public Function setDecodeTimeout(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        setDecodeTimeout = SDK_DEC_setDecodeTimeout(jobId, ms, sSn, sSn.Length)
    End Function

    Public Function getDecodeTimeout(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        getDecodeTimeout = SDK_DEC_getDecodeTimeout(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Sets the total timeout on its own; it is not compared with the decode timeout.
    ''' </summary>
    Public Function setTotalTimeout(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        setTotalTimeout = SDK_DEC_setTotalTimeout(jobId, ms, sSn, sSn.Length)
    End Function

    Public Function getTotalTimeout(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        getTotalTimeout = SDK_DEC_getTotalTimeout(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Registers the decode delegate for one serial; CallBackRecvDecode receives both the text and
    ''' a separate length from the SDK.
    ''' </summary>
    Public Function registerCbRecvDecode(cb As CallBackRecvDecode, sSn As String) As SDK_RET_E
        registerCbRecvDecode = SDK_registerCbReceiveDecode(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Switches one LedPart_E part per call; setting several parts takes one call each.
    ''' </summary>
    Public Function setInnerLedPartsOpt(jobId As Integer, bankId As Integer, eLedPart As LedPart_E, bOn As Boolean, sSn As String) As SDK_RET_E
        setInnerLedPartsOpt = SDK_IMG_setInnerLedPartsOpt(jobId, bankId, eLedPart, bOn, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' External trigger mode is per job and passed as its enum integer.
    ''' </summary>
    Public Function setExtTriggerMode(jobId As Integer, mode As ExtTriggerMode_E, sSn As String) As SDK_RET_E
        setExtTriggerMode = SDK_WM_Ext_setTriggerMode(jobId, mode, sSn, sSn.Length)
    End Function

    Public Function getExtTriggerMode(jobId As Integer, ByRef mode As ExtTriggerMode_E, sSn As String) As SDK_RET_E
        getExtTriggerMode = SDK_WM_Ext_getTriggerMode(jobId, mode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' loadJobList returns only a code; the list reaches managed code through CallBackLoadJobList,
    ''' so this registration has to be in place for the data to be seen.
    ''' </summary>
    Public Function registerCbLoadJobList(cb As CallBackLoadJobList, sSn As String) As SDK_RET_E
        registerCbLoadJobList = SDK_registerCbLoadJobList(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Sends the request for the given serial and returns at once with the SDK's code.
    ''' </summary>
    Public Function loadJobList(sSn As String) As SDK_RET_E
        loadJobList = SDK_loadJobList(sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' CallBackLoadJobDetail receives only a job id and serial, so it tells which job was handled
    ''' rather than carrying the detail itself.
    ''' </summary>
    Public Function registerCbLoadJobDetail(cb As CallBackLoadJobDetail, sSn As String) As SDK_RET_E
        registerCbLoadJobDetail = SDK_registerCbLoadJobDetail(cb, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The job id is sent without checking it against the loaded list.
    ''' </summary>
    Public Function loadJobDetail(nJobId As Integer, sSn As String) As SDK_RET_E
        loadJobDetail = SDK_loadJobDetail(nJobId, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' &lt;In&gt; marks the array as input only, so nothing is copied back; nRectCount, not
    ''' pRects.Length, tells the SDK how many entries to read.
    ''' </summary>
    Public Function setRoiItems(jobId As Integer, <[In]> pRects As Rect(), nRectCount As Integer, sSn As String) As SDK_RET_E
        setRoiItems = SDK_ROI_setRoiItems(jobId, pRects, nRectCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The caller allocates pRects; &lt;Out&gt; copies the SDK's entries back into it, and
    ''' pnRectCount goes by reference so the SDK can read and write it. No other capacity argument
    ''' exists, so the array must be large enough for what the SDK writes.
    ''' </summary>
    Public Function getRoiItems(jobId As Integer, <[Out]> pRects As Rect(), ByRef pnRectCount As Integer, sSn As String) As SDK_RET_E
        getRoiItems = SDK_ROI_getRoiItems(jobId, pRects, pnRectCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Aimer on/off per job and bank, sent as a BOOL.
    ''' </summary>
    Public Function setAimerEnable(jobId As Integer, bankId As Integer, bOn As Boolean, sSn As String) As SDK_RET_E
        setAimerEnable = SDK_IMG_setAimerEnable(jobId, bankId, bOn, sSn, sSn.Length)
    End Function

    Public Function getAimerEnable(jobId As Integer, bankId As Integer, ByRef pbOn As Boolean, sSn As String) As SDK_RET_E
        getAimerEnable = SDK_IMG_getAimerEnable(jobId, bankId, pbOn, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Reads one LedPart_E part per call, mirroring setInnerLedPartsOpt.
    ''' </summary>
    Public Function getInnerLedPartsOpt(jobId As Integer, bankId As Integer, led As LedPart_E, ByRef pbOn As Boolean, sSn As String) As SDK_RET_E
        getInnerLedPartsOpt = SDK_IMG_getInnerLedPartsOpt(jobId, bankId, led, pbOn, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Brightness is chosen from InnerLedBrightless_E and sent as its integer.
    ''' </summary>
    Public Function setInnerLedBrightness(jobId As Integer, bankId As Integer, bright As InnerLedBrightless_E, sSn As String) As SDK_RET_E
        setInnerLedBrightness = SDK_IMG_setInnerLedBrightness(jobId, bankId, bright, sSn, sSn.Length)
    End Function

    Public Function getInnerLedBrightness(jobId As Integer, bankId As Integer, ByRef pBright As InnerLedBrightless_E, sSn As String) As SDK_RET_E
        getInnerLedBrightness = SDK_IMG_getInnerLedBrightness(jobId, bankId, pBright, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' External LED switch per job and bank.
    ''' </summary>
    Public Function setExtLed(jobId As Integer, bankId As Integer, bOn As Boolean, sSn As String) As SDK_RET_E
        setExtLed = SDK_IMG_setExtLed(jobId, bankId, bOn, sSn, sSn.Length)
    End Function

    Public Function getExtLed(jobId As Integer, bankId As Integer, ByRef pbOn As Boolean, sSn As String) As SDK_RET_E
        getExtLed = SDK_IMG_getExtLed(jobId, bankId, pbOn, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Enables or disables one Symbol_E per call; other symbologies for the job are untouched.
    ''' </summary>
    Public Function setSymEnable(jobId As Integer, symbol As Symbol_E, bEnable As Boolean, sSn As String) As SDK_RET_E
        setSymEnable = SDK_SYM_setEnable(jobId, symbol, bEnable, sSn, sSn.Length)
    End Function

    Public Function getSymEnable(jobId As Integer, symbol As Symbol_E, ByRef bEnable As Boolean, sSn As String) As SDK_RET_E
        getSymEnable = SDK_SYM_getEnable(jobId, symbol, bEnable, sSn, sSn.Length)
    End Function


    ''' <summary>
    ''' Redundancy, minimum and maximum length and three flags are all written in one call, so
    ''' changing one of them means reading the rest with getCode128 first and sending them all back.
    ''' </summary>
    Public Function setCode128(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bMode As Boolean, bBarOut As Boolean, bBTE As Boolean, sSn As String) As SDK_RET_E
        setCode128 = SDK_SYM_setCode128(jobId, nRedun, nMin, nMax, bMode, bBarOut, bBTE, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Fills all six out values at once; SDK_SYM_getCode128 is also Public and can be called
    ''' directly when the serial length is supplied by hand.
    ''' </summary>
    Public Function getCode128(jobId As Integer, ByRef pnRedun As Integer, ByRef pMin As Integer, ByRef pMax As Integer, ByRef pMode As Boolean, ByRef pBarOut As Boolean, ByRef pBTE As Boolean, sSn As String) As SDK_RET_E
        getCode128 = SDK_SYM_getCode128(jobId, pnRedun, pMin, pMax, pMode, pBarOut, pBTE, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' nMinLen is not compared with nMaxLen here; an inverted pair goes to the SDK unchanged.
    ''' </summary>
    Public Function setGS1128(jobId As Integer, nMinLen As Integer, nMaxLen As Integer, sSn As String) As SDK_RET_E
        setGS1128 = SDK_SYM_setGS1128(jobId, nMinLen, nMaxLen, sSn, sSn.Length)
    End Function

    Public Function getGS1128(jobId As Integer, ByRef pnMinLen As Integer, ByRef pnMaxLen As Integer, sSn As String) As SDK_RET_E
        getGS1128 = SDK_SYM_getGS1128(jobId, pnMinLen, pnMaxLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Seven Boolean or Integer settings follow the job id in a fixed order; because swapped
    ''' Booleans compile without warning, the argument order must match the native list exactly.
    ''' </summary>
    Public Function setUPCA(jobId As Integer, nRedun As Integer, bCheck As Boolean, bNumber As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String) As SDK_RET_E
        setUPCA = SDK_SYM_setUPCA(jobId, nRedun, bCheck, bNumber, b2Digit, b5Digit, bAdd, bSep, sSn, sSn.Length)
    End Function

    Public Function getUPCA(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pbNumber As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String) As SDK_RET_E
        getUPCA = SDK_SYM_getUPCA(jobId, pnRedun, pbCheck, pbNumber, pb2Digit, pb5Digit, pbAdd, pbSep, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Ten flags follow the redundancy count and are written together; as with Code128, a partial
    ''' change needs the current values from getUPCE.
    ''' </summary>
    Public Function setUPCE(jobId As Integer, nRedun As Integer, bE0Decode As Boolean, bE1Decode As Boolean, bEExpand As Boolean, bCheck As Boolean, bE0Zero As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String) As SDK_RET_E
        setUPCE = SDK_SYM_setUPCE(jobId, nRedun, bE0Decode, bE1Decode, bEExpand, bCheck, bE0Zero, b2Digit, b5Digit, bAdd, bSep, sSn, sSn.Length)
    End Function

    Public Function getUPCE(jobId As Integer, ByRef pnRedun As Integer, ByRef pbE0Decode As Boolean, ByRef pbE1Decode As Boolean, ByRef pbEExpand As Boolean, ByRef pbCheck As Boolean, ByRef pbE0Zero As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String) As SDK_RET_E
        getUPCE = SDK_SYM_getUPCE(jobId, pnRedun, pbE0Decode, pbE1Decode, pbEExpand, pbCheck, pbE0Zero, pb2Digit, pb5Digit, pbAdd, pbSep, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same shape as setUPCA without bNumber.
    ''' </summary>
    Public Function setEAN8(jobId As Integer, nRedun As Integer, bCheck As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String) As SDK_RET_E
        setEAN8 = SDK_SYM_setEAN8(jobId, nRedun, bCheck, b2Digit, b5Digit, bAdd, bSep, sSn, sSn.Length)
    End Function

    Public Function getEAN8(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String) As SDK_RET_E
        getEAN8 = SDK_SYM_getEAN8(jobId, pnRedun, pbCheck, pb2Digit, pb5Digit, pbAdd, pbSep, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same as setEAN8 plus a final bBN flag.
    ''' </summary>
    Public Function setEAN13(jobId As Integer, nRedun As Integer, bCheck As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, bBN As Boolean, sSn As String) As SDK_RET_E
        setEAN13 = SDK_SYM_setEAN13(jobId, nRedun, bCheck, b2Digit, b5Digit, bAdd, bSep, bBN, sSn, sSn.Length)
    End Function

    Public Function getEAN13(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, ByRef pbBN As Boolean, sSn As String) As SDK_RET_E
        getEAN13 = SDK_SYM_getEAN13(jobId, pnRedun, pbCheck, pb2Digit, pb5Digit, pbAdd, pbSep, pbBN, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Takes redundancy, a length range and five flags in one write.
    ''' </summary>
    Public Function setCode39(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, bStart As Boolean, bMode As Boolean, bAscii As Boolean, bCode32 As Boolean, sSn As String) As SDK_RET_E
        setCode39 = SDK_SYM_setCode39(jobId, nRedun, nMin, nMax, bCheck, bStart, bMode, bAscii, bCode32, sSn, sSn.Length)
    End Function

    Public Function getCode39(jobId As Integer, ByRef pnRedun As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, ByRef pbStart As Boolean, ByRef pbMode As Boolean, ByRef pbAscii As Boolean, ByRef pbCode32 As Boolean, sSn As String) As SDK_RET_E
        getCode39 = SDK_SYM_getCode39(jobId, pnRedun, pnMin, pnMax, pbCheck, pbStart, pbMode, pbAscii, pbCode32, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' ITF carries no redundancy value in this signature.
    ''' </summary>
    Public Function setITF(jobId As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, sSn As String) As SDK_RET_E
        setITF = SDK_SYM_setITF(jobId, nMin, nMax, bCheck, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Reads the length range and check flag; the length sent with the serial is taken from sSn
    ''' itself.
    ''' </summary>
    Public Function getITF(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, sSn As String, len As Integer) As SDK_RET_E
        getITF = SDK_SYM_getITF(jobId, pnMin, pnMax, pbCheck, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Redundancy, a length range and one check flag.
    ''' </summary>
    Public Function setCodebar(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, sSn As String) As SDK_RET_E
        setCodebar = SDK_SYM_setCodebar(jobId, nRedun, nMin, nMax, bCheck, sSn, sSn.Length)
    End Function

    Public Function getCodebar(jobId As Integer, ByRef pnRedun As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, sSn As String) As SDK_RET_E
        getCodebar = SDK_SYM_getCodebar(jobId, pnRedun, pnMin, pnMax, pbCheck, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' DataMatrix carries only a length range here.
    ''' </summary>
    Public Function setDataMatrix(jobId As Integer, nMin As Integer, nMax As Integer, sSn As String) As SDK_RET_E
        setDataMatrix = SDK_SYM_setDataMatrix(jobId, nMin, nMax, sSn, sSn.Length)
    End Function

    Public Function getDataMatrix(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, sSn As String) As SDK_RET_E
        getDataMatrix = SDK_SYM_getDataMatrix(jobId, pnMin, pnMax, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' A length range plus one mode flag; the native entry is SDK_SYM_setQR.
    ''' </summary>
    Public Function seQR(jobId As Integer, nMin As Integer, nMax As Integer, bMode As Boolean, sSn As String) As SDK_RET_E
        seQR = SDK_SYM_setQR(jobId, nMin, nMax, bMode, sSn, sSn.Length)
    End Function

    Public Function getQR(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbMode As Boolean, sSn As String) As SDK_RET_E
        getQR = SDK_SYM_getQR(jobId, pnMin, pnMax, pbMode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' This public three-argument method and the private four-argument declaration share one name;
    ''' the four-argument call inside resolves by overload to the DllImport, not back to this
    ''' method.
    ''' </summary>
    Public Function SDK_DEC_setGoodReadDelay(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        SDK_DEC_setGoodReadDelay = SDK_DEC_setGoodReadDelay(jobId, ms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same overload arrangement as the setter; the delay is written to pms.
    ''' </summary>
    Public Function SDK_DEC_getGoodReadDelay(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        SDK_DEC_getGoodReadDelay = SDK_DEC_getGoodReadDelay(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' DPM mode is per job and passed as its DPMMode_E integer.
    ''' </summary>
    Public Function setDPMMode(jobId As Integer, mode As DPMMode_E, sSn As String) As SDK_RET_E
        setDPMMode = SDK_DEC_setDPMMode(jobId, mode, sSn, sSn.Length)
    End Function

    Public Function getDPMMode(jobId As Integer, ByRef pmode As DPMMode_E, sSn As String) As SDK_RET_E
        getDPMMode = SDK_DEC_getDPMMode(jobId, pmode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' ROI mode per job; the regions themselves are set with setRoiItems.
    ''' </summary>
    Public Function setROIMode(jobId As Integer, mode As ROIMode_E, sSn As String) As SDK_RET_E
        setROIMode = SDK_DEC_setROIMode(jobId, mode, sSn, sSn.Length)
    End Function

    Public Function getROIMode(jobId As Integer, ByRef pmode As ROIMode_E, sSn As String) As SDK_RET_E
        getROIMode = SDK_DEC_getROIMode(jobId, pmode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Multi-code mode per job; separator, prefix, suffix and items are set by the methods that
    ''' follow.
    ''' </summary>
    Public Function setMultiCodeMode(jobId As Integer, mode As MultiCodeMode_E, sSn As String) As SDK_RET_E
        setMultiCodeMode = SDK_DEC_setMultiCodeMode(jobId, mode, sSn, sSn.Length)
    End Function

    Public Function getMultiCodeMode(jobId As Integer, ByRef pmode As MultiCodeMode_E, sSn As String) As SDK_RET_E
        getMultiCodeMode = SDK_DEC_getMultiCodeMode(jobId, pmode, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' buf and its character count are sent as a pair, like the serial; buf must not be Nothing,
    ''' and an empty string sends length 0.
    ''' </summary>
    Public Function setMultiCodeSeparator(jobId As Integer, buf As String, sSn As String) As SDK_RET_E
        setMultiCodeSeparator = SDK_DEC_setMultiCodeSeparator(jobId, buf, buf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The caller supplies the StringBuilder and its size in pnBufLen, following the pattern
    ''' getVersion uses, for example a StringBuilder(256) with pnBufLen 256; the SDK may rewrite
    ''' pnBufLen, and the caller sees the new value.
    ''' </summary>
    Public Function getMultiCodeSeparator(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getMultiCodeSeparator = SDK_DEC_getMultiCodeSeparator(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same string-and-length pairing as setMultiCodeSeparator.
    ''' </summary>
    Public Function setMultiCodePrefix(jobId As Integer, buf As String, sSn As String) As SDK_RET_E
        setMultiCodePrefix = SDK_DEC_setMultiCodePrefix(jobId, buf, buf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same caller-sized buffer rule as getMultiCodeSeparator.
    ''' </summary>
    Public Function getMultiCodePrefix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getMultiCodePrefix = SDK_DEC_getMultiCodePrefix(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same string-and-length pairing as setMultiCodeSeparator.
    ''' </summary>
    Public Function setMultiCodeSuffix(jobId As Integer, buf As String, sSn As String) As SDK_RET_E
        setMultiCodeSuffix = SDK_DEC_setMultiCodeSuffix(jobId, buf, buf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same caller-sized buffer rule as getMultiCodeSeparator.
    ''' </summary>
    Public Function getMultiCodeSuffix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getMultiCodeSuffix = SDK_DEC_getMultiCodeSuffix(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' One flag and a PartialReadCmd are written together.
    ''' </summary>
    Public Function setPartialOutput(jobId As Integer, bTrue As Boolean, cmd As PartialReadCmd, sSn As String) As SDK_RET_E
        setPartialOutput = SDK_DEC_setPartialOutput(jobId, bTrue, cmd, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Both the flag and the command are written back through pointers.
    ''' </summary>
    Public Function getPartialOutput(jobId As Integer, ByRef pbTrue As Boolean, ByRef pCmd As PartialReadCmd, sSn As String) As SDK_RET_E
        getPartialOutput = SDK_DEC_getPartialOutput(jobId, pbTrue, pCmd, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The count is sent as a plain Integer with no range check.
    ''' </summary>
    Public Function setMultiNORuleCnt(jobId As Integer, nCount As Integer, sSn As String) As SDK_RET_E
        setMultiNORuleCnt = SDK_DEC_setMultiNORuleCnt(jobId, nCount, sSn, sSn.Length)
    End Function

    Public Function getMultiNORuleCnt(jobId As Integer, ByRef pnCount As Integer, sSn As String) As SDK_RET_E
        getMultiNORuleCnt = SDK_DEC_getMultiNORuleCnt(jobId, pnCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Per-job flag sent as a BOOL.
    ''' </summary>
    Public Function setFillNREnable(jobId As Integer, bTrue As Boolean, sSn As String) As SDK_RET_E
        setFillNREnable = SDK_DEC_setFillNREnable(jobId, bTrue, sSn, sSn.Length)
    End Function

    Public Function getFillNREnable(jobId As Integer, ByRef pbTrue As Boolean, sSn As String) As SDK_RET_E
        getFillNREnable = SDK_DEC_getFillNREnable(jobId, pbTrue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Per-job flag sent as a BOOL.
    ''' </summary>
    Public Function setMenuBarcodeEnable(jobId As Integer, bTrue As Boolean, sSn As String) As SDK_RET_E
        setMenuBarcodeEnable = SDK_DEC_setMenuBarcodeEnable(jobId, bTrue, sSn, sSn.Length)
    End Function

    Public Function getMenuBarcodeEnable(jobId As Integer, ByRef pbTrue As Boolean, sSn As String) As SDK_RET_E
        getMenuBarcodeEnable = SDK_DEC_getMenuBarcodeEnable(jobId, pbTrue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' &lt;In&gt; array plus explicit count; as with setRoiItems, nCount decides how many entries
    ''' the SDK reads.
    ''' </summary>
    Public Function setMultiCodeItems(nJobId As Integer, <[In]> pItems As MultiCodeItem(), nCount As Integer, sSn As String) As SDK_RET_E
        setMultiCodeItems = SDK_DEC_setMultiCodeItems(nJobId, pItems, nCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The caller preallocates pItems; &lt;Out&gt; copies the entries back and pnCount returns
    ''' through its pointer.
    ''' </summary>
    Public Function getMultiCodeItems(nJobId As Integer, <[Out]> pItems As MultiCodeItem(), ByRef pnCount As Integer, sSn As String) As SDK_RET_E
        getMultiCodeItems = SDK_DEC_getMultiCodeItems(nJobId, pItems, pnCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The trigger delay travels as a plain Integer under the name time.
    ''' </summary>
    Public Function setExtTriggerDelay(jobId As Integer, time As Integer, sSn As String) As SDK_RET_E
        setExtTriggerDelay = SDK_WM_Ext_setTriggerDelay(jobId, time, sSn, sSn.Length)
    End Function

    Public Function getExtTriggerDelay(jobId As Integer, ByRef pTime As Integer, sSn As String) As SDK_RET_E
        getExtTriggerDelay = SDK_WM_Ext_getTriggerDelay(jobId, pTime, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The command string and its character count go as a pair; a Nothing buf throws before the
    ''' native call.
    ''' </summary>
    Public Function setExtTriggerCmd(jobId As Integer, buf As String, sSn As String) As SDK_RET_E
        setExtTriggerCmd = SDK_WM_Ext_setTriggerCmd(jobId, buf, buf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Caller-sized buffer, as with getMultiCodeSeparator.
    ''' </summary>
    Public Function getExtTriggerCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pbufLen As Integer, sSn As String) As SDK_RET_E
        getExtTriggerCmd = SDK_WM_Ext_getTriggerCmd(jobId, pBuf, pbufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Same pairing as setExtTriggerCmd, for the untrigger command.
    ''' </summary>
    Public Function setExtUnTriggerCmd(jobId As Integer, buf As String, sSn As String) As SDK_RET_E
        setExtUnTriggerCmd = SDK_WM_Ext_setUnTriggerCmd(jobId, buf, buf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Caller-sized buffer, as with getExtTriggerCmd.
    ''' </summary>
    Public Function getExtUnTriggerCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pbufLen As Integer, sSn As String) As SDK_RET_E
        getExtUnTriggerCmd = SDK_WM_Ext_getUnTriggerCmd(jobId, pBuf, pbufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Brightness is chosen from IdleLedLevel_E and sent as its integer.
    ''' </summary>
    Public Function setPresBright(jobId As Integer, bright As IdleLedLevel_E, sSn As String) As SDK_RET_E
        setPresBright = SDK_WM_Pres_setBright(jobId, bright, sSn, sSn.Length)
    End Function

    Public Function getPresBright(jobId As Integer, ByRef pbright As IdleLedLevel_E, sSn As String) As SDK_RET_E
        getPresBright = SDK_WM_Pres_getBright(jobId, pbright, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Idle time in ms per job, sent unchecked.
    ''' </summary>
    Public Function setPresIdleTime(jobId As Integer, ms As Integer, sSn As String) As SDK_RET_E
        setPresIdleTime = SDK_WM_Pres_setIdleTime(jobId, ms, sSn, sSn.Length)
    End Function

    Public Function getPresIdleTime(jobId As Integer, ByRef pms As Integer, sSn As String) As SDK_RET_E
        getPresIdleTime = SDK_WM_Pres_getIdleTime(jobId, pms, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' bSleep is sent as a 4-byte BOOL.
    ''' </summary>
    Public Function setPresLedAfterDecode(jobId As Integer, bSleep As Boolean, sSn As String) As SDK_RET_E
        setPresLedAfterDecode = SDK_WM_Pres_setLedAfterDecode(jobId, bSleep, sSn, sSn.Length)
    End Function

    Public Function getPresLedAfterDecode(jobId As Integer, ByRef pbSleep As Boolean, sSn As String) As SDK_RET_E
        getPresLedAfterDecode = SDK_WM_Pres_getLedAfterDecode(jobId, pbSleep, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' pinIndex selects one input pin within a job's settings and is passed through unchecked; the
    ''' IO methods below use the same job-plus-pin addressing.
    ''' </summary>
    Public Function setInputPolarity(nJobId As Integer, pinIndex As Integer, ePolarity As InputPolarity_E, sSn As String) As SDK_RET_E
        setInputPolarity = SDK_IO_setInputPolarity(nJobId, pinIndex, ePolarity, sSn, sSn.Length)
    End Function

    Public Function getInputPolarity(nJobId As Integer, pinIndex As Integer, ByRef pePolarity As InputPolarity_E, sSn As String) As SDK_RET_E
        getInputPolarity = SDK_IO_getInputPolarity(nJobId, pinIndex, pePolarity, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' One InputEvent_E per pin per call.
    ''' </summary>
    Public Function setInputEvent(nJobId As Integer, pinIndex As Integer, eInputEvent As InputEvent_E, sSn As String) As SDK_RET_E
        setInputEvent = SDK_IO_setInputEvent(nJobId, pinIndex, eInputEvent, sSn, sSn.Length)
    End Function

    Public Function getInputEvent(nJobId As Integer, pinIndex As Integer, ByRef peInputEvent As InputEvent_E, sSn As String) As SDK_RET_E
        getInputEvent = SDK_IO_getInputEvent(nJobId, pinIndex, peInputEvent, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Debounce value per pin, sent as a plain Integer.
    ''' </summary>
    Public Function setInputDebounce(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String) As SDK_RET_E
        setInputDebounce = SDK_IO_setInputDebounce(nJobId, pinIndex, value, sSn, sSn.Length)
    End Function

    Public Function getInputDebounce(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String) As SDK_RET_E
        getInputDebounce = SDK_IO_getInputDebounce(nJobId, pinIndex, pvalue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Output pins use the same job-plus-pin addressing as the inputs.
    ''' </summary>
    Public Function setOutputPolarity(nJobId As Integer, pinIndex As Integer, value As OutputPolarity_E, sSn As String) As SDK_RET_E
        setOutputPolarity = SDK_IO_setOutputPolarity(nJobId, pinIndex, value, sSn, sSn.Length)
    End Function

    Public Function getOutputPolarity(nJobId As Integer, pinIndex As Integer, ByRef pvalue As OutputPolarity_E, sSn As String) As SDK_RET_E
        getOutputPolarity = SDK_IO_getOutputPolarity(nJobId, pinIndex, pvalue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Delay per output pin, sent as a plain Integer.
    ''' </summary>
    Public Function setOutputDelayTime(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String) As SDK_RET_E
        setOutputDelayTime = SDK_IO_setOutputDelayTime(nJobId, pinIndex, value, sSn, sSn.Length)
    End Function

    Public Function getOutputDelayTime(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String) As SDK_RET_E
        getOutputDelayTime = SDK_IO_getOutputDelayTime(nJobId, pinIndex, pvalue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Duration per output pin, sent as a plain Integer.
    ''' </summary>
    Public Function setOutputDurationTime(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String) As SDK_RET_E
        setOutputDurationTime = SDK_IO_setOutputDurationTime(nJobId, pinIndex, value, sSn, sSn.Length)
    End Function

    Public Function getOutputDurationTime(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String) As SDK_RET_E
        getOutputDurationTime = SDK_IO_getOutputDurationTime(nJobId, pinIndex, pvalue, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Each OutputEvent_E element crosses as its underlying integer, so the array reaches the SDK
    ''' as a block of integers; nCount tells how many to read.
    ''' </summary>
    Public Function setOutputEvent(nJobId As Integer, pinIndex As Integer, <[In]> pValue As OutputEvent_E(), nCount As Integer, sSn As String) As SDK_RET_E
        setOutputEvent = SDK_IO_setOutputEvent(nJobId, pinIndex, pValue, nCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The caller allocates pValue; the SDK fills it and reports through pnValueCount, with no
    ''' other capacity argument.
    ''' </summary>
    Public Function getOutputEvent(nJobId As Integer, pinIndex As Integer, <[Out]> pValue As OutputEvent_E(), ByRef pnValueCount As Integer, sSn As String) As SDK_RET_E
        getOutputEvent = SDK_IO_getOutputEvent(nJobId, pinIndex, pValue, pnValueCount, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Prefix text and its character count go as a pair; the same rule holds for the suffix, NR
    ''' string and advance command below.
    ''' </summary>
    Public Function setDataFormatPrefix(jobId As Integer, pBuf As String, sSn As String) As SDK_RET_E
        setDataFormatPrefix = SDK_DF_setDataFormatPrefix(jobId, pBuf, pBuf.Length, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Caller-sized buffer with its size in pnBufLen, as for the multi-code getters.
    ''' </summary>
    Public Function getDataFormatPrefix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getDataFormatPrefix = SDK_DF_getDataFormatPrefix(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    Public Function setDataFormatSuffix(jobId As Integer, pBuf As String, sSn As String) As SDK_RET_E
        setDataFormatSuffix = SDK_DF_setDataFormatSuffix(jobId, pBuf, pBuf.Length, sSn, sSn.Length)
    End Function

    Public Function getDataFormatSuffix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getDataFormatSuffix = SDK_DF_getDataFormatSuffix(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Sets the NR text; whether it is used is controlled separately by setDataFormatNREnable.
    ''' </summary>
    Public Function setDataFormatNRString(jobId As Integer, pBuf As String, sSn As String) As SDK_RET_E
        setDataFormatNRString = SDK_DF_setDataFormatNRString(jobId, pBuf, pBuf.Length, sSn, sSn.Length)
    End Function

    Public Function getDataFormatNRString(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getDataFormatNRString = SDK_DF_getDataFormatNRString(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Independent of the NR text set above; either can be changed alone.
    ''' </summary>
    Public Function setDataFormatNREnable(jobId As Integer, bEnable As Boolean, sSn As String) As SDK_RET_E
        setDataFormatNREnable = SDK_DF_setDataFormatNREnable(jobId, bEnable, sSn, sSn.Length)
    End Function

    Public Function getDataFormatNREnable(jobId As Integer, ByRef pbEnable As Boolean, sSn As String) As SDK_RET_E
        getDataFormatNREnable = SDK_DF_getDataFormatNREnable(jobId, pbEnable, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' The command is sent as text with its length; its content is not checked here.
    ''' </summary>
    Public Function setDataFormatAdvanceCmd(jobId As Integer, pBuf As String, sSn As String) As SDK_RET_E
        setDataFormatAdvanceCmd = SDK_DF_setDataFormatAdvanceCmd(jobId, pBuf, pBuf.Length, sSn, sSn.Length)
    End Function

    Public Function getDataFormatAdvanceCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String) As SDK_RET_E
        getDataFormatAdvanceCmd = SDK_DF_getDataFormatAdvanceCmd(jobId, pBuf, pnBufLen, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' nJobId is ByRef, unlike setStartupJob, so the SDK can change the caller's variable; a
    ''' literal or expression argument goes through a temporary and any change is lost.
    ''' </summary>
    Public Function setJobSwitch(ByRef nJobId As Integer, sSn As String) As SDK_RET_E
        setJobSwitch = SDK_setJobSwitch(nJobId, sSn, sSn.Length)
    End Function

    ''' <summary>
    ''' Registers the decode-point delegate for one serial, under the same keep-alive rule as the
    ''' other registrations.
    ''' </summary>
    Public Function registerCbRecvDecodePoints(cb As CallBackRecvDecodePoints, sSn As String) As SDK_RET_E
        registerCbRecvDecodePoints = SDK_registerCbReceiveDecodePoint(cb, sSn, sSn.Length)
    End Function


    '---------------------sdk---------------------
    ' --------- Callbacks ----------
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackFoundDevice(value As NwkDeviceParam)
    ''' <summary>
    ''' Connection-change callback: the SDK calls it with a 4-byte BOOL flag and the device's serial
    ''' marshaled into a managed String; it runs on whatever thread the SDK uses.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackConnected(bConnected As Boolean, sSn As String)
    ''' <summary>
    ''' Delivers an MTFResult value for the named serial.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackRecvMTF(results As MTFResult, sSn As String)
    ''' <summary>
    ''' Delivers a LensParam value for the named serial.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackRecvLensParam(lens As LensParam, sSn As String)
    ''' <summary>
    ''' Delivers an NwkImage value for the named serial.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackRecvImage(image As NwkImage, sSn As String)
    ''' <summary>
    ''' Delivers an Error_E code for the named serial.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackError(err As Error_E, sSn As String)
    ''' <summary>
    ''' Receives the decoded text already converted to a String, plus the length reported by the
    ''' SDK.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackRecvDecode(code As String, len As Integer, sSn As String)
    ''' <summary>
    ''' arr is ByRef, so the SDK passes a pointer to an ArrayDecodePoints structure, with nPoints
    ''' given alongside.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackRecvDecodePoints(ByRef arr As ArrayDecodePoints, nPoints As Integer, sSn As String)
    ''' <summary>
    ''' pJobList arrives through a pointer, alongside the job count and the startup and current job
    ''' ids.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackLoadJobList(ByRef pJobList As JobList, nJobCount As Integer, nStartupJobId As Integer, nCurrentJobId As Integer, sSn As String)
    ''' <summary>
    ''' Carries only the job id and serial; no detail structure is passed.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Public Delegate Sub CallBackLoadJobDetail(nJobId As Integer, sSn As String)

    ' ---- callbacks
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbFoundDeviceNwk(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackFoundDevice) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Declared Public, so other code can register connection callbacks directly, but it must then
    ''' pass the serial's length itself.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Public Shared Function SDK_registerCbConnectStatusChange(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackConnected, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Private like most declarations; reached only through registerCbRecvMTF.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbReceiveMTF(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackRecvMTF, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Reached only through registerCbRecvLensParam.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbReceiveLensParam(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackRecvLensParam, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Reached only through registerCbRecvImage.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbReceiveImage(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackRecvImage, sSn As String, len As Integer) As SDK_RET_E
    End Function


    ' ---- basic stuff
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_initialize() As SDK_RET_E
    End Function
    ''' <summary>
    ''' Takes and returns nothing but the status code.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_deInitialize() As SDK_RET_E
    End Function
    ''' <summary>
    ''' Error registration, using the same FunctionPtr marshaling as the other callbacks.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbError(<MarshalAs(UnmanagedType.FunctionPtr)> cb As CallBackError, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' The explicit LPStr matches the default ANSI marshaling the other serial parameters get.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_connectAsync(<MarshalAs(UnmanagedType.LPStr)> sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Same LPStr serial handling as SDK_connectAsync.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_isConnected(<MarshalAs(UnmanagedType.LPStr)> sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Default-marshaled serial, sent as ANSI like the LPStr ones.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_disconnect(sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Has no parameters at all.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_searchDevices() As SDK_RET_E
    End Function
    ''' <summary>
    ''' bankid and format only, plus the serial pair.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_takePicture(bankid As Integer, iFormat As ImageFormat_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' The StringBuilder is marshaled as an in/out character buffer of its capacity; buflen is
    ''' passed as a pointer.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_getVersion(pBuf As Text.StringBuilder, ByRef buflen As Integer) As SDK_RET_E
    End Function

    ' ---- operations
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setExposureTime(jobId As Integer, bankId As Integer, time As UInteger, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getExposureTime(jobId As Integer, bankId As Integer, ByRef time As UInteger, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' UInt16 is the same type as the UShort the wrapper passes.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setGain(jobId As Integer, bankId As Integer, time As UInt16, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getGain(jobId As Integer, bankId As Integer, ByRef time As UInt16, sSn As String, len As Integer) As SDK_RET_E
    End Function

    <DllImport(datamaxsdk)>
    Private Shared Function SDK_getLensParam(sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setExposureMode(jobId As Integer, bankId As Integer, val As ExposureMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getExposureMode(jobId As Integer, bankId As Integer, ByRef pval As ExposureMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' With no direction attribute, the Rect array uses the default marshaling direction for
    ''' arrays, which is input.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setMtfROI(rect As Rect(), rectCnt As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_calcMTF(sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setLensVol(jobId As Integer, bankId As Integer, vol As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setCalibration(val As Single, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setTempCompensition(en As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_setWorkMode(jobId As Integer, wmode As WorkMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_getWorkMode(jobId As Integer, ByRef pWmode As WorkMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setBankEnable(jobId As Integer, bankId As Integer, bEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getBankEnable(jobId As Integer, bankId As Integer, ByRef pbEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' bOn is the value that ctlTrigger passes as [on].
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_ctlTrigger(bOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setStartupJob(nJobId As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_getCurJobId(ByRef nJobId As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_getBankCount(nJobId As Integer, ByRef pnBankCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setFocusDistance(nJobId As Integer, bankId As Integer, mm As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getFocusDistance(nJobId As Integer, bankId As Integer, ByRef pmm As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' The Rect goes ByRef as a pointer, as described at startAutoFocus.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_startAutoFocus(ByRef rect As Rect, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_setSensitivity(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_getSensitivity(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setLiveViewOn(bOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setReReadDelay(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getReReadDelay(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setDecodeTimeout(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getDecodeTimeout(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setTotalTimeout(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getTotalTimeout(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Decode callback registration, using the same FunctionPtr marshaling as the others.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbReceiveDecode(<MarshalAs(UnmanagedType.FunctionPtr)> callbackPointer As CallBackRecvDecode, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setInnerLedPartsOpt(jobId As Integer, bankId As Integer, eLedPart As LedPart_E, bOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function

    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_setTriggerMode(jobId As Integer, mode As ExtTriggerMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_getTriggerMode(jobId As Integer, ByRef mode As ExtTriggerMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbLoadJobList(<MarshalAs(UnmanagedType.FunctionPtr)> cb As CallBackLoadJobList, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_loadJobList(sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbLoadJobDetail(<MarshalAs(UnmanagedType.FunctionPtr)> cb As CallBackLoadJobDetail, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_loadJobDetail(nJobId As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;In&gt; array with an explicit count, matching setRoiItems.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_ROI_setRoiItems(jobId As Integer, <[In]> pRects As Rect(), nRectCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;Out&gt; array filled by the SDK, matching getRoiItems.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_ROI_getRoiItems(jobId As Integer, <[Out]> pRects As Rect(), ByRef pnRectCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setAimerEnable(jobId As Integer, bankId As Integer, bOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getAimerEnable(jobId As Integer, bankId As Integer, ByRef pbOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getInnerLedPartsOpt(jobId As Integer, bankId As Integer, led As LedPart_E, ByRef pbOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setInnerLedBrightness(jobId As Integer, bankId As Integer, Bright As InnerLedBrightless_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getInnerLedBrightness(jobId As Integer, bankId As Integer, ByRef pBright As InnerLedBrightless_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_setExtLed(jobId As Integer, bankId As Integer, bOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IMG_getExtLed(jobId As Integer, bankId As Integer, ByRef pbOn As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setEnable(jobId As Integer, symbol As Symbol_E, bEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getEnable(jobId As Integer, symbol As Symbol_E, ByRef bEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function


    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setCode128(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bMode As Boolean, bBarOut As Boolean, bBTE As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Public, so callers can reach it without the wrapper.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Public Shared Function SDK_SYM_getCode128(jobId As Integer, ByRef pnRedun As Integer, ByRef pMin As Integer, ByRef pMax As Integer, ByRef pMode As Boolean, ByRef pBarOut As Boolean, ByRef pBTE As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Public, like SDK_SYM_getCode128.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Public Shared Function SDK_SYM_setGS1128(jobId As Integer, nMinLen As Integer, nMaxLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Public Shared Function SDK_SYM_getGS1128(jobId As Integer, ByRef pnMinLen As Integer, ByRef pnMaxLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setUPCA(jobId As Integer, nRedun As Integer, bCheck As Boolean, bNumber As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getUPCA(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pbNumber As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function

    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setUPCE(jobId As Integer, nRedun As Integer, bE0Decode As Boolean, bE1Decode As Boolean, bEExpand As Boolean, bCheck As Boolean, bE0Zero As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getUPCE(jobId As Integer, ByRef pnRedun As Integer, ByRef pbE0Decode As Boolean, ByRef pbE1Decode As Boolean, ByRef pbEExpand As Boolean, ByRef pbCheck As Boolean, ByRef pbE0Zero As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setEAN8(jobId As Integer, nRedun As Integer, bCheck As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getEAN8(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setEAN13(jobId As Integer, nRedun As Integer, bCheck As Boolean, b2Digit As Boolean, b5Digit As Boolean, bAdd As Boolean, bSep As Boolean, bBN As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getEAN13(jobId As Integer, ByRef pnRedun As Integer, ByRef pbCheck As Boolean, ByRef pb2Digit As Boolean, ByRef pb5Digit As Boolean, ByRef pbAdd As Boolean, ByRef pbSep As Boolean, ByRef pbBN As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setCode39(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, bStart As Boolean, bMode As Boolean, bAscii As Boolean, bCode32 As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getCode39(jobId As Integer, ByRef pnRedun As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, ByRef pbStart As Boolean, ByRef pbMode As Boolean, ByRef pbAscii As Boolean, ByRef pbCode32 As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setITF(jobId As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getITF(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setCodebar(jobId As Integer, nRedun As Integer, nMin As Integer, nMax As Integer, bCheck As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getCodebar(jobId As Integer, ByRef pnRedun As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbCheck As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setDataMatrix(jobId As Integer, nMin As Integer, nMax As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getDataMatrix(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_setQR(jobId As Integer, nMin As Integer, nMax As Integer, bMode As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_SYM_getQR(jobId As Integer, ByRef pnMin As Integer, ByRef pnMax As Integer, ByRef pbMode As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Private four-argument target of the public SDK_DEC_setGoodReadDelay wrapper of the same
    ''' name.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setGoodReadDelay(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Private four-argument target of the public SDK_DEC_getGoodReadDelay wrapper.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getGoodReadDelay(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setDPMMode(jobId As Integer, mode As DPMMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getDPMMode(jobId As Integer, ByRef pmode As DPMMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setROIMode(jobId As Integer, mode As ROIMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getROIMode(jobId As Integer, ByRef pmode As ROIMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiCodeMode(jobId As Integer, mode As MultiCodeMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiCodeMode(jobId As Integer, ByRef pmode As MultiCodeMode_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' nBufLen is the character count of buf that the wrapper sends.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiCodeSeparator(jobId As Integer, buf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Caller-sized StringBuilder with its size passed by pointer.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiCodeSeparator(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiCodePrefix(jobId As Integer, buf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiCodePrefix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiCodeSuffix(jobId As Integer, buf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiCodeSuffix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setPartialOutput(jobId As Integer, bTrue As Boolean, cmd As PartialReadCmd, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getPartialOutput(jobId As Integer, ByRef pbTrue As Boolean, ByRef pCmd As PartialReadCmd, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiNORuleCnt(jobId As Integer, nCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiNORuleCnt(jobId As Integer, ByRef pnCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setFillNREnable(jobId As Integer, bTrue As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getFillNREnable(jobId As Integer, ByRef pbTrue As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMenuBarcodeEnable(jobId As Integer, bTrue As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMenuBarcodeEnable(jobId As Integer, ByRef pbTrue As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;In&gt; item array with count.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_setMultiCodeItems(nJobId As Integer, <[In]> pItems As MultiCodeItem(), nCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;Out&gt; item array with count by pointer.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DEC_getMultiCodeItems(nJobId As Integer, <[Out]> pItems As MultiCodeItem(), ByRef pnCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_setTriggerDelay(jobId As Integer, time As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_getTriggerDelay(jobId As Integer, ByRef pTime As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_setTriggerCmd(jobId As Integer, buf As String, bufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_getTriggerCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pbufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_setUnTriggerCmd(jobId As Integer, buf As String, bufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Ext_getUnTriggerCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pbufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_setBright(jobId As Integer, bright As IdleLedLevel_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_getBright(jobId As Integer, ByRef pbright As IdleLedLevel_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_setIdleTime(jobId As Integer, ms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_getIdleTime(jobId As Integer, ByRef pms As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_setLedAfterDecode(jobId As Integer, bSleep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_WM_Pres_getLedAfterDecode(jobId As Integer, ByRef pbSleep As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setInputPolarity(nJobId As Integer, pinIndex As Integer, ePolarity As InputPolarity_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getInputPolarity(nJobId As Integer, pinIndex As Integer, ByRef pePolarity As InputPolarity_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setInputEvent(nJobId As Integer, pinIndex As Integer, eInputEvent As InputEvent_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getInputEvent(nJobId As Integer, pinIndex As Integer, ByRef peInputEvent As InputEvent_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setInputDebounce(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getInputDebounce(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setOutputPolarity(nJobId As Integer, pinIndex As Integer, value As OutputPolarity_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getOutputPolarity(nJobId As Integer, pinIndex As Integer, ByRef pvalue As OutputPolarity_E, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setOutputDelayTime(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getOutputDelayTime(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setOutputDurationTime(nJobId As Integer, pinIndex As Integer, value As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getOutputDurationTime(nJobId As Integer, pinIndex As Integer, ByRef pvalue As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;In&gt; enum array with count.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_setOutputEvent(nJobId As Integer, pinIndex As Integer, <[In]> pValue As OutputEvent_E(), nCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' &lt;Out&gt; enum array with count by pointer.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_IO_getOutputEvent(nJobId As Integer, pinIndex As Integer, <[Out]> pValue As OutputEvent_E(), ByRef pnValueCount As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_setDataFormatPrefix(jobId As Integer, pBuf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_getDataFormatPrefix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_setDataFormatSuffix(jobId As Integer, pBuf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_getDataFormatSuffix(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_setDataFormatNRString(jobId As Integer, pBuf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_getDataFormatNRString(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_setDataFormatNREnable(jobId As Integer, bEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_getDataFormatNREnable(jobId As Integer, ByRef pbEnable As Boolean, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_setDataFormatAdvanceCmd(jobId As Integer, pBuf As String, nBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_DF_getDataFormatAdvanceCmd(jobId As Integer, pBuf As Text.StringBuilder, ByRef pnBufLen As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' ByRef job id, so the SDK receives a pointer to it.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_setJobSwitch(ByRef nJobId As Integer, sSn As String, len As Integer) As SDK_RET_E
    End Function
    ''' <summary>
    ''' Declared without the FunctionPtr attribute that the other registrations carry; a delegate
    ''' parameter marshals as a function pointer by default, so the SDK receives the same kind of
    ''' pointer.
    ''' </summary>
    <DllImport(datamaxsdk)>
    Private Shared Function SDK_registerCbReceiveDecodePoint(cb As CallBackRecvDecodePoints, sSn As String, len As Integer) As SDK_RET_E
    End Function

End Class
