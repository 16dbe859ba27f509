Imports System.Runtime.InteropServices
''' <summary>
''' Values are numbered by position from zero: RET_OK is 0, ERR_INIT is 1 and ERR_OTHER is 5.
''' Reordering members changes the codes the native library returns.
''' </summary>
Public Enum SDK_RET_E
 RET_OK
   ERR_INIT
   ERR_INITED
   ERR_PARAM
   ERR_DISCONNECTED 
   ERR_OTHER
End Enum
Public Enum LedPart_E
   ''' <summary>
   ''' MIN_NOT_USE and MAX_NOT_USE (5) bound the real parts 1 to 4, so a range check can compare
   ''' strictly against them.
   ''' </summary>
   MIN_NOT_USE = -1
   LED_UNKNOW = 0

   LED_LEFT  = 1
   LED_RIGHT = 2
   LED_TOP      = 3
   LED_BOTTOM     = 4
   MAX_NOT_USE
End Enum

''' <summary>
''' Members after SYM_UNKNOWN are numbered by position: SYM_ALL is 1, SYM_AZTEC is 2 and SYM_QR is
''' 3. Inserting a member shifts every later code.
''' </summary>
Public Enum Symbol_E
   SYM_UNKNOWN = 0
   SYM_ALL

   ''// 2D - codes
   SYM_AZTEC
   SYM_QR
   SYM_DATA_MATRIX
   SYM_HANXIN
   SYM_DOTCODE
   SYM_MAXICODE

   ''// 1D - codes
   SYM_CODEBAR
   SYM_CODE11
   SYM_CODE39
   SYM_CODE93
   SYM_CODE128
   SYM_MSI
   SYM_EAN8
   SYM_EAN13
   SYM_UPCA
   SYM_UPCE

   ''// 2OF5 - selection of codes
   SYM_INTERLEAVED2OF5
   SYM_Code2OF5
   SYM_Matrix2OF5
   SYM_NEC2OF5
   SYM_AIR2OF5_13
   SYM_AIR2OF5_15
   SYM_TELEPEN
   SYM_TRIOPTIC

   ''// GS1 - procedure-subset-standart on base CODE128 and CODEBAR
   SYM_GS1_128          '128
   SYM_GS1_Databar
   SYM_GS1Limit
   SYM_GS1Expand

   ''// specification AS3477
   SYM_BLOCK_A
   SYM_BLOCK_F

   ''// PDF417
   SYM_PDF417
   SYM_MicroPdf

   ''// postal symbols
   SYM_PostAustralia
   SYM_PostRoyalMail
   SYM_PostCanadian
   SYM_PostUPU
   SYM_PostUSPS
   SYM_PostJapan
   SYM_PostKorean
   SYM_PostKix
   SYM_PostPlanet
   SYM_PostPostNet
   SYM_PostHK
End Enum

Public Structure Rect
   Public ltPosX As Integer    '' Left-Top corner of ROI
   Public ltPosY As Integer    '' Left-Top corner of ROI
   Public w      As Integer    '' Width  of ROI
   Public h      As Integer    '' Height of ROI
End Structure

Public Enum DPMMode_E
   DPM_UNKNOWN = 0
   DPM_DISABLE                ''Disable DPM decoding
   DPM_DOT                    ''Mode for dot-peened codes
   DPM_REFLECT                ''Mode for specular or highly reflective codes
End Enum

Public Enum IdleLedLevel_E
   LvlUnknown
   LvlOff
   LvlLow
   LvlHigh
End Enum

''//! brightless modes
Public Enum InnerLedBrightless_E 
    ''' <summary>
    ''' Unlike IdleLedLevel_E, this enum reserves no unknown value, so zero and a default value mean
    ''' ILB_OFF.
    ''' </summary>
    ILB_OFF 
    ILB_LOW 
    ILB_HIGH 
    ILB_EX_HIGH 
End Enum

Public Enum CfgSymbology_E
   CSymUnknown = 0

   ''' <summary>
   ''' These placeholders hold 1 and 2, which keeps CSymMinLen at 3. Keep them so later numbers stay
   ''' the same.
   ''' </summary>
   CSymNotUse1
   CSymNotUse2

    CSymMinLen
    CSymMaxLen
    CSymRedundant
    CSymAppendMode
    CSymAppendStripInfo

    CSymCheckDigits
    CSymCheckChar
    CSymCheckCharMSI
    CSymFuncTransmit
    CSymISBTEnable
    CSymFullAsciiEnable
    CSymStartStopTransmit
    CSymCode32Enable

    CSym2DigitAddendaEnable
    CSym5DigitAddendaEnable
    CSymAddendaRequired
    CSymAddendaSeparator
    CSymISBNEnable

    CSymNumberSystemTransmit
    CSymCheckDigitTransmit
    CSymUPCE0Enable
    CSymUPCE1Enable
    CSymUPCEExpand
    CSymUPCE0LeadZero

    CSymMacroEnable

    CSymBarOutputEnable
End Enum

Public Enum Error_E
   ERR_UNKNOWN
   ERR_NO_RESPONSE
End Enum

Public Structure MTFResult
   Public mtf   As Single
   Public p_val As Single '' Center value
   Public c_val As Single '' Peak value
   Public l_val As Single '' Left value
   Public r_val As Single '' Right value
End Structure

Public Structure PartialReadCmd
   ''' <summary>
   ''' By default a Boolean field marshals as a 4-byte Win32 BOOL, not as one byte.
   ''' </summary>
   Public bsGoodRead As Boolean
End Structure

Public Enum InputEvent_E      ''//! enumeration of the input events
   ''' <summary>
   ''' Implicit numbering gives IEVT_TriggerOn 1 through IEVT_EnableNRImageSave 11. IEVT_Disable is
   ''' pinned to 30, so 12 to 29 are unused.
   ''' </summary>
   IEVT_Unknown           ''//! unaviable event (nothing)

   ''//! corresponded events (must coinside with initial hardware)
   IEVT_TriggerOn         ''//! event on begining of scan
   IEVT_TriggerOff        ''//! event on ending scan
   IEVT_TestMode          ''//! event on enter to test mode
   IEVT_JobEnable         ''//! event to enable job
   IEVT_JobPulse          ''//! pulse on new part detected
   IEVT_Encoder           ''//! part is on position
   IEVT_OptimizeLed       ''//! event for optimize led
   IEVT_OptimizeFocus     ''//! event for pick up focus
   IEVT_ConfigBarcode     ''//! event for config barcode
   IEVT_AutoTune          ''//! event for start auto tune

''//! logical events (may be configured by user)
   IEVT_EnableNRImageSave ''//! event to enable saving NR images

   IEVT_Disable = 30      ''//! event is unavailable
End Enum

Public Enum OutputEvent_E     ''//! enumeration of the output events
    OEVT_Unknown           ''! unaviable event (nothing)

    ''! corresponded events (must coinside with initial hardware)
    OEVT_Flash = 1           ''//! flash on position
    OEVT_GoodRead          ''//! good reading
    OEVT_NoRead            ''//! no reading
    OEVT_LowQuality        ''//! code type - low quality
    OEVT_HighQuality       ''//! code type - high quality
    OEVT_Mismatch          ''//! mismatch of symbols
    OEVT_JobSwitchFailed   ''//! failed job switching
    OEVT_JobSwitchSucc     ''//! success job switching
    OEVT_AutoTuneFailed    ''//! failed Auto tune
    OEVT_AutoTuneSucc      ''//! success Auto tune
    OEVT_ExtIllumination   ''//! work external illumination

    ''! logical events (may be configured by user)
    OEVT_TriggerBusy = 15  ''//! trigger ignored - device is busy
    OEVT_SysErrBusy        ''//! trigger ignored - device is disabling for system reason
    OEVT_ConfigBusy        ''//! trigger ignored - device is busy with barcode configurating
    OEVT_Custom1 = 20      ''//! custom event 1
    OEVT_Custom2           ''//! custom event 2
    OEVT_Disabled = 30     ''//! event is unavailable
End Enum

Public Enum InputPolarity_E
   IPOL_Unknown       ''//! type of polarity isn't initialize (unavailable value)

   ''//! real polarity
   IPOL_None
   IPOL_Raise         ''//! on the front
   IPOL_Fall          ''//! on the cutting
   IPOL_HighLvl       ''//! high level
   IPOL_LowLvl        ''//! low level
End Enum


Public Enum OutputPolarity_E
   OPOL_Unknown       ''//! type of polarity isn't initialize (unavailable value)

   ''//! real polarity
   OPOL_None
   OPOL_HighLvl       ''//! high level
   OPOL_LowLvl        ''//! low level
End Enum

Public Structure point_t
    Public posX As Integer       ''//! Coordinates of point
    Public posY As Integer       ''//! Coordinates of point
End Structure

Public Structure NwkImage
    ''' <summary>
    ''' IntPtr follows the process bitness, so this structure's size differs between 32-bit and
    ''' 64-bit processes.
    ''' </summary>
    Public image      As IntPtr        ''//! pointer to image
    Public imageSize  As Integer       ''//! size of image
End Structure

Public Structure MultiCodeItem
    Public bankId        As Integer   ''//! ROI bank id
    Public roiIdInBank   As Integer   ''//! ROI in bank id
    Public symbology     As Symbol_E  ''//! Symbology of ROI
    Public codeLen       As Integer   ''//! Length of the code
    ''' <summary>
    ''' ByValTStr reserves 256 characters including the terminating null. At most 255 characters
    ''' reach native code, and a longer prefix is truncated.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public czMatchPrefix As String ''//! ROI prefix
End Structure

Public Enum MultiCodeMode_E
    MCM_UNKNOWN = 0
    MCM_OFF          ''//! Not used
    MCM_NOT_REQUIRED ''//! Return only NoRead or Mismatch
    MCM_REQUIRED     ''//! Return Good Read and skip other reads
    MCM_NO_RULE      ''//! Return all good reads
    MCM_SHOT         ''//! Return all good reads of the single shot
End Enum

Public Structure NwkDeviceParam
    ''' <summary>
    ''' Each field keeps at most 19 characters, since one of the 20 is the terminating null.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> Public mStrSN    As String ''//! Serial Number of device.
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> Public mIP       As String ''//! IP address of device.
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> Public mUUID     As String ''//! UUID of the device.
End Structure

Public Enum ImageFormat_E
   IMG_UNKNOWN = 0
   IMG_BMP
    IMG_JPG
    IMG_PNG
    IMG_RAW
End Enum

Public Enum ExtTriggerMode_E
    ETM_UNKNOWN = 0

    ETM_ONESHOT
    ETM_BURST
    ETM_ASYNC
    ETM_SYNC
End Enum

Public Enum WorkMode_E
    WM_UNKNOWN = 0

    WM_EXT_TRIGGER
    WM_PRESENTATION
    WM_IN_TRIGGER ''//! internal trigger
    WM_STREAMING
End Enum

Public Enum ROIMode_E
    ROI_UNKNOWN = 0

    ROI_DISABLE
    ROI_STANDARD
    ROI_STANDARD_AIMER
    ROI_DPM_AIMER
    ROI_PRESENTATION
End Enum

Public Enum ExposureMode_E
    EXPO_UNKNOWN = 0

    EXPO_AUTO
    EXPO_FIXED
End Enum

Public Structure LensParam
    Public temperature As Double
    Public diopter     As Double
    Public focus_pos   As Integer
    Public cs0         As Double    ''//! pitch operation for mobil platform
End Structure

<StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DecodePoints
    ''' <summary>
    ''' A ByValArray field must hold exactly 4 elements when marshalled, so allocate New point_t(3)
    ''' before passing it. Each entry is 32 bytes: four points of two 4-byte Integers.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4, ArraySubType:=UnmanagedType.Struct)> Public point() As point_t  ''//! DecodePoints for each symbol in a code symbol. If a code error prevented the full code from being decoded, only decode points for valid symbols in code will exist. Otherwise, a decode point for each symbol will be present
End Structure

<StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure ArrayDecodePoints
     ''' <summary>
     ''' This field holds 128 entries of 32 bytes, which is 4096 bytes. The array must hold exactly
     ''' 128 elements.
     ''' </summary>
     <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128, ArraySubType:=UnmanagedType.Struct)> Public decodePoints() As  DecodePoints'' //! Maximum Data Matrix code (like we had before) - 60 x 60 symbol codes.The maximum data matrix code size is 144 x 144 symbol grid, but this was intended for large codes
End Structure

Public Structure JobInfo
   Public nJobId   As Integer
   <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>  Public czJobName As String
End Structure

<StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure JobList
   ''' <summary>
   ''' The list is always 10 entries long, and every slot is marshalled whether it is used or not.
   ''' </summary>
   <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.Struct)> Public infos() As JobInfo
End Structure
