/*
 * Wraps the native decode library PM_DecodeApi.dll for a Windows CE barcode scanner and turns the
 * window messages it posts into .NET events. Nearly every setting is a thin call to DecodeApiSet
 * or DecodeApiGet, using an index made by adding an item number to a category base. Symbology
 * settings instead go through aDecodeSetSymProp and aDecodeGetSymProp with a PROP_TYPE value. The
 * constructor initializes the library and points its results at a hidden message window, whose
 * WndProc stores the message lParam in err and calls the event raisers. Native status codes are
 * returned unchanged, and callers supply and own every buffer and pointer.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Microsoft.WindowsCE.Forms;


namespace DecodeApi.net
{
    /// <summary>
    /// Deriving from Component lets the wrapper sit on a designer surface. Each instance owns one
    /// initialization of the native library and one message window. The fields err and
    /// m_decodeResult are instance state: the window procedure writes them and the event raisers
    /// read them.
    /// </summary>
    public class CDecodeApi : Component
    {
        #region DataStruct

        /// <summary>
        /// Sequential layout lets Marshal.PtrToStructure in CallScanMsgEventHandle read the block
        /// the native library writes. Field order and the fixed string sizes decide Marshal.SizeOf,
        /// and aDecodeGetResult passes that size as the buffer length. Reordering, adding or
        /// resizing a field therefore changes what the library is told it may fill.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct DECODE_RESULT
        {
            /// <summary>
            /// ByValTStr embeds a fixed run of MAX_PATH characters inline in the struct rather than
            /// a pointer. Reading it back yields a managed string cut at the first null character.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsDecodeValue;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsSymName;
            public char wcSymId;
            /// <summary>
            /// This value reaches OnScanned as its third argument, so listeners get the symbology
            /// as a number rather than as the name in wcsSymName.
            /// </summary>
            public uint dwSymType;
            public char wcLetter;
            public char wcModifier;
            public uint dwDecodeLength;
            /// <summary>
            /// CallScanMsgEventHandle hands this larger inline field, not wcsDecodeValue, to
            /// OnScanned as the decoded text. It can hold up to 3900 characters.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 3900)]
            public string wcsDecodeValueEx; // new add
            /// <summary>
            /// Sits after the 3900-character block, so its offset depends on every field above it.
            /// It stays readable through m_decodeResult after the event has fired.
            /// </summary>
            public uint dwDecodeTimeMillisecond;
        };

        /// <summary>
        /// aDecodeGetEngineConfig fills this through a caller-supplied unmanaged buffer sized by
        /// Marshal.SizeOf of this struct. The struct holds 17 consecutive uint fields, so that size
        /// is 68 bytes. The class has only a getter for it.
        /// </summary>
        public struct ENGINE_CONFIG
        {
            public uint dwIlluminationType;
            public uint dwLedControlMode;
            public uint dwPixelFrequency;
            public uint dwEngineId;
            public uint dwFirmwareCksum;
            public uint dwFirmwareVersion;
            public uint dwAimerCenterX;
            public uint dwAimerCenterY;
            public uint dwEngineSensorID;
            public uint dwEngineID;
            public uint dwImagerRows;
            public uint dwImagerCols;
            public uint dwBitsPerPixel;
            public uint dwRotation;
            public uint dwAimerXoffset;
            public uint dwAimerYoffset;
            public uint dwYDepth;
        };

        /// <summary>
        /// Used by aDecodeSetExposureSettings and aDecodeGetExposureSettings. Its five uint fields
        /// make Marshal.SizeOf 20 bytes, which is the length sent to the library in both
        /// directions.
        /// </summary>
        public struct EXPOSURE_SETTINGS
        {
            public uint dwMaxExposure;
            public uint dwMaxGain;
            public uint dwTargetValue;
            public uint dwTargetPercentile;
            public uint dwTargetAcceptGap;
        }

        /// <summary>
        /// Four pointer-and-size pairs, each naming one region of a bitmap. aDecodeImageCreateDib
        /// receives it by pointer. Because it holds raw byte pointers, it can only be built and
        /// passed in unsafe code, and the memory it points to must stay valid for the whole call.
        /// </summary>
        public struct BMP_FORMAT
        {
            unsafe public byte* pBitmapFileHeader;
            public uint uBitmapFileHeaderSize;
            unsafe public byte* pBitmapInfoHeader;
            public uint uBitmapInfoHeaderSize;
            unsafe public byte* pRgbQuad;
            public uint uRgbQuadSize;
            unsafe public byte* pImageData;
            public uint uImageDataSize;
        }
        #pragma warning disable 0169
        /// <summary>
        /// One row of the table that aDecodeSetSymProps and aDecodeGetSymProps take by pointer. The
        /// fixed char buffer is stored inline, so an array of SYM_PROP forms one contiguous block
        /// with no references for the marshaller to follow.
        /// </summary>
        public unsafe struct SYM_PROP
        {
            public uint dwSymPropIndex;
            public fixed char wcsString[260]; // syscall Coredll aDecodeSetSymProps()'s PROP_TYPE 13 (DCD_PROP_REDUNDANCY) didn't work for DecodeAPI v2.0.6.18 & before, that's why expand size from 255+1 to 260 
            public uint dwNumber;
        };

        /// <summary>
        /// Four uint edges, 16 bytes in all. aDecodeSetCenterWindowRect and
        /// aDecodeGetCenterWindowRect use that size as the buffer length. The values are unsigned,
        /// so an edge cannot be negative.
        /// </summary>
        public struct RECT
        {
            public uint left;
            public uint top;
            public uint right;
            public uint bottom;
        }

        /// <summary>
        /// Plain int values starting at 0 for the disabled state. The enum is not tied to any
        /// wrapper here, so a caller casts it to the number a setting expects.
        /// </summary>
        public enum OCRFONT
        {
            DCD_OCRFONT_DISABLED = 0,
            DCD_OCRFONT_A = 1,
            DCD_OCRFONT_B = 2,
            DCD_OCRFONT_MONEY = 3,
        }

        /// <summary>
        /// Four inline strings of MAX_PATH characters each. aDecodeSetOCRTemplates and
        /// aDecodeGetOCRTemplates send Marshal.SizeOf of the whole struct as the buffer length, so
        /// all four fields always travel together.
        /// </summary>
        public unsafe struct OCR_PROP
        {
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsTemplate;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsGroupG;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsGroupH;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string wcsCheckChar;
        }
        #pragma warning restore 0169
        /// <summary>
        /// Backed by uint so members cast directly to the symbology and type values used by the
        /// native calls. The numbering runs from 0 to 69 with no gaps. DCD_SYM_LAST is one past
        /// DCD_SYM_SWEDENPOST, so it can serve as the exclusive bound of a loop over symbologies.
        /// </summary>
        public enum BAR_TYPE : uint
        {
            DCD_SYM_NIL = 0, // No symbol found

            DCD_SYM_AIRLINE_2OF5_13_DIGIT = 1,
            DCD_SYM_AIRLINE_2OF5_15_DIGIT = 2,
            DCD_SYM_AZTEC = 3,
            DCD_SYM_AUSTRALIAN_POSTAL = 4,
            DCD_SYM_BOOKLAND_EAN = 5,
            DCD_SYM_BPO = 6,
            DCD_SYM_CANPOST = 7,
            DCD_SYM_CHINAPOST = 8,
            DCD_SYM_CHINESE_2OF5 = 9,
            DCD_SYM_CODABAR = 10,
            DCD_SYM_CODABLOCK = 11,
            DCD_SYM_CODE11 = 12,
            DCD_SYM_CODE128 = 13,
            DCD_SYM_CODE16K = 14,
            DCD_SYM_CODE32 = 15,
            DCD_SYM_CODE39 = 16,
            DCD_SYM_CODE49 = 17,
            DCD_SYM_CODE93 = 18,
            DCD_SYM_COMPOSITE = 19,
            DCD_SYM_COUPON_CODE = 20,
            DCD_SYM_DATAMATRIX = 21,
            DCD_SYM_DISCRETE_2OF5 = 22,
            DCD_SYM_DUTCH_POSTAL = 23,
            DCD_SYM_EAN128 = 24,
            DCD_SYM_EAN13 = 25,
            DCD_SYM_EAN8 = 26,
            DCD_SYM_GS1_DATABAR_14 = 27,
            DCD_SYM_GS1_DATABAR_EXPANDED = 28,
            DCD_SYM_GS1_DATABAR_LIMITED = 29,
            DCD_SYM_HONGKONG_2OF5 = 30,
            DCD_SYM_IATA_2OF5 = 31,
            DCD_SYM_IDTAG = 32,
            DCD_SYM_INTERLEAVED_2OF5 = 33,
            DCD_SYM_ISBT128 = 34,
            DCD_SYM_JAPANESE_POSTAL = 35,
            DCD_SYM_KOREAN_POSTAL = 36,
            DCD_SYM_MATRIX_2OF5 = 37,
            DCD_SYM_MAXICODE = 38,
            DCD_SYM_MESA = 39,
            DCD_SYM_MICRO_PDF417 = 40,
            DCD_SYM_MICRO_QR = 41,
            DCD_SYM_MSI = 42,
            DCD_SYM_NEC_2OF5 = 43,
            DCD_SYM_OCR = 44,
            DCD_SYM_PDF417 = 45,
            DCD_SYM_PLESSEY = 46,
            DCD_SYM_POSICODE = 47,
            DCD_SYM_POST_US4 = 48,
            DCD_SYM_QR = 49,
            DCD_SYM_STRAIGHT_2OF5 = 50,
            DCD_SYM_STANDARD_2OF5 = 51,
            DCD_SYM_TELEPEN = 52,
            DCD_SYM_TLCODE39 = 53,
            DCD_SYM_TRIOPTIC = 54,
            DCD_SYM_UK_POSTAL = 55,
            DCD_SYM_UPCA = 56,
            DCD_SYM_UPCE = 57,
            DCD_SYM_UPCE1 = 58,
            DCD_SYM_US_PLANET = 59,
            DCD_SYM_US_POSTNET = 60,
            DCD_SYM_USPS_4CB = 61,
            DCD_SYM_RSS = 62,
            DCD_SYM_LABEL = 63,
            DCD_SYM_HANXIN = 64,
            DCD_SYM_GRIDMATRIX = 65,
            DCD_SYM_INFO_MAIL = 66,
            DCD_SYM_INTELLIGENT_MAIL = 67,
            DCD_SYM_SWEDENPOST = 68,
            DCD_SYM_LAST = 69,
        }


        /// <summary>
        /// Supplies the propIndex argument of aDecodeSetSymProp and aDecodeGetSymProp, and each
        /// symbology wrapper below casts one member to uint. Members without a wrapper, such as
        /// DCD_PROP_COUNT or DCD_PROP_MIN_MAX_RANGE, can only be used by calling the imported
        /// functions directly.
        /// </summary>
        public enum PROP_TYPE : uint
        {
            DCD_PROP_NIL = 0,
            DCD_PROP_COUNT = 1,
            DCD_PROP_ENABLE = 2,
            DCD_PROP_ENABLE_ALL = 3,
            DCD_PROP_NAME = 4,
            DCD_PROP_MIN_MAX_ENABLE = 5,
            DCD_PROP_MIN_MAX = 6,
            DCD_PROP_DEFAULT_MIN_MAX = 7,
            DCD_PROP_SEND_SYMID_ENABLE = 8,
            DCD_PROP_SYMID = 9,
            DCD_PROP_LOCAL_PROP_COUNT = 10,
            DCD_PROP_LOCAL_PROP_NAME = 11,
            DCD_PROP_LOCAL_PROP_ENABLE = 12,
            DCD_PROP_REDUNDANCY = 13,
            DCD_PROP_MIN_MAX_RANGE = 14,
        }
        #endregion 

        #region "Constant"

        /// <summary>
        /// Used as the fixed size argument for every string getter and setter below, whatever
        /// length the caller's buffer really has. Callers should therefore provide a buffer
        /// spanning MAX_PATH characters.
        /// </summary>
        public const int MAX_PATH = 260;
        /// <summary>
        /// An API index packs its category into the upper half and its item into the lower half.
        /// For example, DECODEAPI_CONFIG_TRIGGER_MODE is 0x00030000 + 0x0D = 0x0003000D. ANDing it
        /// with this mask gives 0x00030000, which is DECODEAPI_CONFIG, and ANDing it with
        /// DECODEAPI_MINORI_MASK gives 0x0D.
        /// </summary>
        public const uint DECODEAPI_MAJORI_MASK = 0x7fff0000;
        public const uint DECODEAPI_MINORI_MASK = 0x0000ffff;
        /// <summary>
        /// These two masks split the lower half of an index further, into its high byte and its low
        /// byte.
        /// </summary>
        public const uint DECODEAPI_SYMI_MASK = 0x0000ff00;
        public const uint DECODEAPI_PROPI_MASK = 0x000000ff;
        /// <summary>
        /// The category numbers 1 to 5 match the base constants shifted left by 16. For example,
        /// DECODEAPI_MAJORI_CONFIG is 3 and DECODEAPI_CONFIG is 0x00030000. DECODEAPI_MAJORI_LAST
        /// is one past the final category.
        /// </summary>
        public const uint DECODEAPI_MAJORI_ERROR = 0x00000001;
        public const uint DECODEAPI_MAJORI_INFO = 0x00000002;
        public const uint DECODEAPI_MAJORI_CONFIG = 0x00000003;
        public const uint DECODEAPI_MAJORI_IMAGE = 0x00000004;
        public const uint DECODEAPI_MAJORI_SYMPROP = 0x00000005;
        public const uint DECODEAPI_MAJORI_LAST = 0x00000006;
        /// <summary>
        /// The error category follows the same pattern as the others: a base of 0x00010000 plus an
        /// item number. Each ...I_LAST constant is one past the final item of its group.
        /// </summary>
        public const uint DECODEAPI_ERROR = 0x00010000;
        public const uint DECODEAPI_ERRORI_LAST_ERRNO = 0x00000001;
        public const uint DECODEAPI_ERRORI_MESSAGE = 0x00000002;
        public const uint DECODEAPI_ERRORI_LAST = 0x00000003;
        public const uint DECODEAPI_ERROR_LAST_ERRNO = (DECODEAPI_ERROR + DECODEAPI_ERRORI_LAST_ERRNO);
        public const uint DECODEAPI_ERROR_MESSAGE = (DECODEAPI_ERROR + DECODEAPI_ERRORI_MESSAGE);
        public const uint DECODEAPI_INFO = 0x00020000;
        public const uint DECODEAPI_INFOI_COUNT = 0x00000000;
        public const uint DECODEAPI_INFOI_MODULE_TYPE = 0x00000001;
        public const uint DECODEAPI_INFOI_MODULE_NAME = 0x00000002;
        public const uint DECODEAPI_INFOI_MODULE_VERSION = 0x00000003;
        public const uint DECODEAPI_INFOI_DRIVER_VERSION = 0x00000004;
        public const uint DECODEAPI_INFOI_SUPPORT_2D = 0x00000005;
        public const uint DECODEAPI_INFOI_API_VERSION = 0x00000006;
        public const uint DECODEAPI_INFOI_LAST = 0x00000007;
        /// <summary>
        /// These composed INFO indices are read-only queries. aDecodeGetModuleType and the version
        /// and name getters pass them to DecodeApiGet.
        /// </summary>
        public const uint DECODEAPI_INFO_MODULE_TYPE = (DECODEAPI_INFO + DECODEAPI_INFOI_MODULE_TYPE);
        public const uint DECODEAPI_INFO_MODULE_NAME = (DECODEAPI_INFO + DECODEAPI_INFOI_MODULE_NAME);
        public const uint DECODEAPI_INFO_MODULE_VERSION = (DECODEAPI_INFO + DECODEAPI_INFOI_MODULE_VERSION);
        public const uint DECODEAPI_INFO_DRIVER_VERSION = (DECODEAPI_INFO + DECODEAPI_INFOI_DRIVER_VERSION);
        public const uint DECODEAPI_INFO_SUPPORT_2D = (DECODEAPI_INFO + DECODEAPI_INFOI_SUPPORT_2D);
        public const uint DECODEAPI_INFO_API_VERSION = (DECODEAPI_INFO + DECODEAPI_INFOI_API_VERSION);
        /// <summary>
        /// Configuration items run consecutively from 0x01 to 0x40, with DECODEAPI_CONFIGI_LAST at
        /// 0x41. The bare item numbers are also the values stored in the per-module lists that
        /// aDecodeSymSetEnableAll walks.
        /// </summary>
        public const uint DECODEAPI_CONFIG = 0x00030000;
        public const uint DECODEAPI_CONFIGI_OEM_INIT = 0x00000001;
        public const uint DECODEAPI_CONFIGI_DEFAULT_ALL = 0x00000002;
        public const uint DECODEAPI_CONFIGI_DECODE_ENABLE = 0x00000003;
        public const uint DECODEAPI_CONFIGI_RESULT_TARGET = 0x00000004;
        public const uint DECODEAPI_CONFIGI_RESULT_TYPE = 0x00000005;
        public const uint DECODEAPI_CONFIGI_RESULT_SYM_ID_ENABLE = 0x00000006;
        public const uint DECODEAPI_CONFIGI_RESULT = 0x00000007;
        public const uint DECODEAPI_CONFIGI_PREFIX_ENABLE = 0x00000008;
        public const uint DECODEAPI_CONFIGI_PREFIX = 0x00000009;
        public const uint DECODEAPI_CONFIGI_POSTFIX_ENABLE = 0x0000000A;
        public const uint DECODEAPI_CONFIGI_POSTFIX = 0x0000000B;
        public const uint DECODEAPI_CONFIGI_TERMINATOR = 0x0000000C;
        public const uint DECODEAPI_CONFIGI_TRIGGER_MODE = 0x0000000D;
        public const uint DECODEAPI_CONFIGI_TRIGGER_INTERVAL = 0x0000000E;
        public const uint DECODEAPI_CONFIGI_TRIGGER_ON = 0x0000000F;
        public const uint DECODEAPI_CONFIGI_TRIGGER_ENABLE = 0x00000010;
        public const uint DECODEAPI_CONFIGI_TRIGGER_TIMEOUT = 0x00000011;
        public const uint DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL = 0x00000012;
        public const uint DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE = 0x00000013;
        public const uint DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE = 0x00000014;
        public const uint DECODEAPI_CONFIGI_DECODE_MODE = 0x00000015;
        public const uint DECODEAPI_CONFIGI_DECODE_DELAY = 0x00000016;
        public const uint DECODEAPI_CONFIGI_LIGHT_MODE = 0x00000017;
        public const uint DECODEAPI_CONFIGI_AIM_ON = 0x00000018;
        public const uint DECODEAPI_CONFIGI_ILLUM_ON = 0x00000019;
        public const uint DECODEAPI_CONFIGI_ENGINE_CONFIG = 0x0000001A;
        public const uint DECODEAPI_CONFIGI_LED_ENABLE = 0x0000001B;
        public const uint DECODEAPI_CONFIGI_BEEP_ENABLE = 0x0000001C;
        public const uint DECODEAPI_CONFIGI_BEEP_SCALE = 0x0000001D;
        public const uint DECODEAPI_CONFIGI_BEEP_SUCCESS_FILE = 0x0000001E;
        public const uint DECODEAPI_CONFIGI_BEEP_FAIL_FILE = 0x0000001F;
        public const uint DECODEAPI_CONFIGI_VIBRATOR_ENABLE = 0x00000020;
        public const uint DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL = 0x00000021;
        public const uint DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL = 0x00000022;
        public const uint DECODEAPI_CONFIGI_REDUNDANCY_LEVEL = 0x00000023;
        public const uint DECODEAPI_CONFIGI_SECURITY_LEVEL = 0x00000024;
        public const uint DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY = 0x00000025;
        public const uint DECODEAPI_CONFIGI_STITCHING_ENABLE = 0x00000026;
        public const uint DECODEAPI_CONFIGI_STITCHING_LEVEL = 0x00000027;
        public const uint DECODEAPI_CONFIGI_ALLOW_NON_PROPORTIONAL = 0x00000028;
        public const uint DECODEAPI_CONFIGI_ROUNDING_UNCERTAINTY_LEVEL = 0x00000029;
        public const uint DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ = 0x0000002A;
        public const uint DECODEAPI_CONFIGI_EXPOSURE_SETTINGS = 0x0000002B;
        public const uint DECODEAPI_CONFIGI_OCR_SETTINGS = 0x0000002C;
        public const uint DECODEAPI_CONFIGI_INVERSE1DMODE = 0x0000002D;
        public const uint DECODEAPI_CONFIGI_POWERSAVEMODE = 0x0000002E;
        public const uint DECODEAPI_CONFIGI_POWERSAVETIMEOUT = 0x0000002F;
        public const uint DECODEAPI_CONFIGI_CENTERWINDOWRECT = 0x00000030;
        public const uint DECODEAPI_CONFIGI_IMAGER_POWER = 0x00000031;
        public const uint DECODEAPI_CONFIGI_MULTIPLE_CONFIRM_NUMBER = 0x00000032;
        public const uint DECODEAPI_CONFIGI_TRANSLATE = 0x00000033;
        public const uint DECODEAPI_CONFIGI_TRIMLEFT = 0x00000034;
        public const uint DECODEAPI_CONFIGI_TRIMRIGHT = 0x00000035;
        public const uint DECODEAPI_CONFIGI_GETFIRST = 0x00000036;
        public const uint DECODEAPI_CONFIGI_GETLAST = 0x00000037;
        public const uint DECODEAPI_CONFIGI_SCAN_ANGLE = 0x00000038;
        public const uint DECODEAPI_CONFIGI_ADAPTIVE_SCANNING = 0x00000039;
        public const uint DECODEAPI_CONFIGI_AIMERENABLE = 0x0000003A;
        public const uint DECODEAPI_CONFIGI_AIMERTIMEOUT = 0x0000003B;
        public const uint DECODEAPI_CONFIGI_MULTIDECODE_ENABLE = 0x0000003C;
        public const uint DECODEAPI_CONFIGI_SAME_READ_VALIDATAION = 0x0000003D;
        public const uint DECODEAPI_CONFIGI_CENTER_WINDOW_TOLERANCE = 0x0000003E;
        public const uint DECODEAPI_CONFIGI_SENDAIMID = 0x0000003F;
        public const uint DECODEAPI_CONFIGI_GROUPSEPARATOR = 0x00000040;
        public const uint DECODEAPI_CONFIGI_LAST = 0x00000041;
        /// <summary>
        /// Each composed configuration index equals 0x00030000 plus its item. For example,
        /// DECODEAPI_CONFIG_BEEP_ENABLE is 0x00030000 + 0x1C = 0x0003001C. These are the dwApiIndex
        /// values the wrappers hand to DecodeApiSet and DecodeApiGet.
        /// </summary>
        public const uint DECODEAPI_CONFIG_OEM_INIT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_OEM_INIT;
        public const uint DECODEAPI_CONFIG_DEFAULT_ALL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_DEFAULT_ALL;
        public const uint DECODEAPI_CONFIG_DECODE_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_DECODE_ENABLE;
        public const uint DECODEAPI_CONFIG_RESULT_TARGET = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_RESULT_TARGET;
        public const uint DECODEAPI_CONFIG_RESULT_SYM_ID_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_RESULT_SYM_ID_ENABLE;
        public const uint DECODEAPI_CONFIG_RESULT_TYPE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_RESULT_TYPE;
        public const uint DECODEAPI_CONFIG_RESULT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_RESULT;
        public const uint DECODEAPI_CONFIG_PREFIX_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_PREFIX_ENABLE;
        public const uint DECODEAPI_CONFIG_PREFIX = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_PREFIX;
        public const uint DECODEAPI_CONFIG_POSTFIX_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_POSTFIX_ENABLE;
        public const uint DECODEAPI_CONFIG_POSTFIX = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_POSTFIX;
        public const uint DECODEAPI_CONFIG_TERMINATOR = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TERMINATOR;
        public const uint DECODEAPI_CONFIG_TRIGGER_MODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIGGER_MODE;
        public const uint DECODEAPI_CONFIG_TRIGGER_INTERVAL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIGGER_INTERVAL;
        public const uint DECODEAPI_CONFIG_TRIGGER_ON = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIGGER_ON;
        public const uint DECODEAPI_CONFIG_TRIGGER_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIGGER_ENABLE;
        public const uint DECODEAPI_CONFIG_TRIGGER_TIMEOUT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIGGER_TIMEOUT;
        public const uint DECODEAPI_CONFIG_LINEAR_SECURITY_LEVEL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL;
        public const uint DECODEAPI_CONFIG_BIDIRECTIONAL_MODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE;
        public const uint DECODEAPI_CONFIG_CENTER_WINDOW_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE;
        public const uint DECODEAPI_CONFIG_DECODE_MODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_DECODE_MODE;
        public const uint DECODEAPI_CONFIG_DECODE_DELAY = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_DECODE_DELAY;
        public const uint DECODEAPI_CONFIG_LIGHT_MODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_LIGHT_MODE;
        public const uint DECODEAPI_CONFIG_AIM_ON = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_AIM_ON;
        public const uint DECODEAPI_CONFIG_ILLUM_ON = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_ILLUM_ON;
        public const uint DECODEAPI_CONFIG_ENGINE_CONFIG = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_ENGINE_CONFIG;
        public const uint DECODEAPI_CONFIG_LED_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_LED_ENABLE;
        public const uint DECODEAPI_CONFIG_BEEP_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BEEP_ENABLE;
        public const uint DECODEAPI_CONFIG_BEEP_SCALE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BEEP_SCALE;
        public const uint DECODEAPI_CONFIG_BEEP_SUCCESS_FILE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BEEP_SUCCESS_FILE;
        public const uint DECODEAPI_CONFIG_BEEP_FAIL_FILE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BEEP_FAIL_FILE;
        public const uint DECODEAPI_CONFIG_VIBRATOR_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_VIBRATOR_ENABLE;
        public const uint DECODEAPI_CONFIG_VIBRATOR_SUCCESS_INTERVAL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL;
        public const uint DECODEAPI_CONFIG_VIBRATOR_FAIL_INTERVAL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL;
        public const uint DECODEAPI_CONFIG_REDUNDANCY_LEVEL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_REDUNDANCY_LEVEL;
        public const uint DECODEAPI_CONFIG_SECURITY_LEVEL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_SECURITY_LEVEL;
        public const uint DECODEAPI_CONFIG_BIDIRECTIONAL_REDUNDENCY = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY;
        public const uint DECODEAPI_CONFIG_STITCHING_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_STITCHING_ENABLE;
        public const uint DECODEAPI_CONFIG_STITCHING_LEVEL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_STITCHING_LEVEL;
        public const uint DECODEAPI_CONFIG_ALLOW_NON_PROPORTIONAL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_ALLOW_NON_PROPORTIONAL;
        public const uint DECODEAPI_CONFIG_ROUNDING_UNCERTAINTY_LEVEL = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_ROUNDING_UNCERTAINTY_LEVEL;
        public const uint DECODEAPI_CONFIG_CLOCK_MODE_24MHZ = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ;
        public const uint DECODEAPI_CONFIG_EXPOSURE_SETTINGS = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_EXPOSURE_SETTINGS;
        public const uint DECODEAPI_CONFIG_OCR_SETTINGS = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_OCR_SETTINGS;
        public const uint DECODEAPI_CONFIG_INVERSE1DMODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_INVERSE1DMODE;
        public const uint DECODEAPI_CONFIG_POWERSAVEMODE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_POWERSAVEMODE;
        public const uint DECODEAPI_CONFIG_POWERSAVETIMEOUT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_POWERSAVETIMEOUT;
        public const uint DECODEAPI_CONFIG_CENTERWINDOWRECT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_CENTERWINDOWRECT;
        public const uint DECODEAPI_CONFIG_IMAGER_POWER = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_IMAGER_POWER;
        public const uint DECODEAPI_CONFIG_MULTIPLE_CONFIRM_NUMBER = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_MULTIPLE_CONFIRM_NUMBER;
        public const uint DECODEAPI_CONFIG_TRANSLATE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRANSLATE;
        public const uint DECODEAPI_CONFIG_TRIMLEFT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIMLEFT;
        public const uint DECODEAPI_CONFIG_TRIMRIGHT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_TRIMRIGHT;
        public const uint DECODEAPI_CONFIG_GETFIRST = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_GETFIRST;
        public const uint DECODEAPI_CONFIG_GETLAST = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_GETLAST;
        public const uint DECODEAPI_CONFIG_SCAN_ANGLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_SCAN_ANGLE;
        public const uint DECODEAPI_CONFIG_ADAPTIVE_SCANNING = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_ADAPTIVE_SCANNING;
        public const uint DECODEAPI_CONFIG_AIMERENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_AIMERENABLE;
        public const uint DECODEAPI_CONFIG_AIMERTIMEOUT = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_AIMERTIMEOUT;
        public const uint DECODEAPI_CONFIG_MULTIDECODE_ENABLE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_MULTIDECODE_ENABLE;
        public const uint DECODEAPI_CONFIG_SAME_READ_VALIDATAION = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_SAME_READ_VALIDATAION;
        public const uint DECODEAPI_CONFIG_CENTER_WINDOW_TOLERANCE = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_CENTER_WINDOW_TOLERANCE;
        public const uint DECODEAPI_CONFIG_SENDAIMID = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_SENDAIMID;
        public const uint DECODEAPI_CONFIG_GROUPSEPARATOR = DECODEAPI_CONFIG + DECODEAPI_CONFIGI_GROUPSEPARATOR;
        /// <summary>
        /// The image category uses base 0x00040000 with items 1 to 8. DECODEAPI_IMAGE_SCANIMAGEMODE
        /// therefore comes out as 0x00040008.
        /// </summary>
        public const uint DECODEAPI_IMAGE = 0x00040000;
        public const uint DECODEAPI_IMAGEI_STREAM_INIT = 0x00000001;
        public const uint DECODEAPI_IMAGEI_STREAM_START = 0x00000002;
        public const uint DECODEAPI_IMAGEI_STREAM_READ = 0x00000003;
        public const uint DECODEAPI_IMAGEI_STREAM_STOP = 0x00000004;
        public const uint DECODEAPI_IMAGEI_STREAM_WIDTH_HEIGHT = 0x00000005;
        public const uint DECODEAPI_IMAGEI_CAPTURE = 0x00000006;
        public const uint DECODEAPI_IMAGEI_CAPTURE_WIDTH_HEIGHT = 0x00000007;
        public const uint DECODEAPI_IMAGEI_SCANIMAGEMODE = 0x00000008; // // new add, corresponding api name is "DecodeSetScanImageMode"
        public const uint DECODEAPI_IMAGEI_LAST = 0x00000009;
        public const uint DECODEAPI_IMAGE_STREAM_INIT = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_STREAM_INIT);
        public const uint DECODEAPI_IMAGE_STREAM_START = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_STREAM_START);
        public const uint DECODEAPI_IMAGE_STREAM_READ = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_STREAM_READ);
        public const uint DECODEAPI_IMAGE_STREAM_STOP = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_STREAM_STOP);
        public const uint DECODEAPI_IMAGE_STREAM_WIDTH_HEIGHT = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_STREAM_WIDTH_HEIGHT);
        public const uint DECODEAPI_IMAGE_CAPTURE = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_CAPTURE);
        public const uint DECODEAPI_IMAGE_CAPTURE_WIDTH_HEIGHT = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_CAPTURE_WIDTH_HEIGHT);
        public const uint DECODEAPI_IMAGE_SCANIMAGEMODE = (DECODEAPI_IMAGE + DECODEAPI_IMAGEI_SCANIMAGEMODE);
        public const uint DECODEAPI_SYMPROP = 0x00050000;
        /// <summary>
        /// In Windows, WM_USER marks the start of the message numbers an application may define for
        /// itself.
        /// </summary>
        internal const int WM_USER = 0x400;

        /// <summary>
        /// Works out to 0x400 + 0x7777 = 0x7B77, with WM_IMAGE one higher at 0x7B78.
        /// CScanMsgWnd.WndProc switches on these numbers, so they must match what the library posts
        /// to the result target window.
        /// </summary>
        internal const int WM_DECODE_DONE = (WM_USER + 0x7777);
        internal const int WM_IMAGE = (WM_USER + 0x7778);

        /// <summary>
        /// The top bit sits outside every index built above, and the get mask clears just that bit.
        /// For example, 0x8003000D &amp; 0x7fffffff gives back 0x0003000D.
        /// </summary>
        protected uint DECODEAPI_CONTROL_SET = 0x80000000;
        protected uint DECODEAPI_CONTROL_GET_MASK = 0x7fffffff;
        #endregion

        #region "Host Device SymIndex Lists for setting a Symbology as Enabled/Disabled in When Enable In All,see API DecodeSymSetEnableAll()"
        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type SE955
        /// all of Symbolog can be enabled in A List
        protected uint[] Se955Sym = new uint[] { DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_AIMERENABLE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, 0x05, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_DECODE_DELAY, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE,
        DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE,0x09, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY,0x00 };

        /// <summary>
        ///
        /// </summary> SymIndex list A for Device type SE655
        /// all of Symbolog can be enabled in A List
        protected uint[] Se655Sym = new uint[] { DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_AIMERENABLE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, 0x05, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_DECODE_DELAY, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE,
        DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE,0x09, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY,0x00 };
        
        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type SE4500
        /// all of Symbolog can be enabled in A List
        protected uint[] Se4500Sym = new uint[] { DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_AIMERENABLE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, 0x05, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_DECODE_DELAY, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE,
        DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE,DECODEAPI_CONFIGI_MULTIDECODE_ENABLE, DECODEAPI_CONFIGI_AIMERTIMEOUT, DECODEAPI_CONFIGI_GETLAST,
        DECODEAPI_CONFIGI_REDUNDANCY_LEVEL,0x04, DECODEAPI_CONFIGI_LIGHT_MODE, DECODEAPI_CONFIGI_SAME_READ_VALIDATAION, DECODEAPI_CONFIGI_CENTERWINDOWRECT, DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE,
        DECODEAPI_CONFIGI_INVERSE1DMODE,DECODEAPI_CONFIGI_ALLOW_NON_PROPORTIONAL, DECODEAPI_CONFIGI_DECODE_MODE, DECODEAPI_CONFIGI_STITCHING_ENABLE, DECODEAPI_CONFIGI_IMAGER_POWER,
        DECODEAPI_CONFIGI_ROUNDING_UNCERTAINTY_LEVEL,0x03,0x09, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_SECURITY_LEVEL,0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type It5x00
        /// all of Symbolog can be enabled in A List
        protected uint[] It5x00Sym = new uint[] { 0x03, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_TRIGGER_TIMEOUT, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE, DECODEAPI_CONFIGI_DECODE_MODE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL, DECODEAPI_CONFIGI_STITCHING_ENABLE, DECODEAPI_CONFIGI_ALLOW_NON_PROPORTIONAL, DECODEAPI_CONFIGI_OCR_SETTINGS,
        DECODEAPI_CONFIGI_INVERSE1DMODE, DECODEAPI_CONFIGI_MULTIDECODE_ENABLE, DECODEAPI_CONFIGI_IMAGER_POWER, DECODEAPI_CONFIGI_CENTER_WINDOW_TOLERANCE,
        DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING,0x06,0x07,0x04, DECODEAPI_CONFIGI_BEEP_FAIL_FILE, DECODEAPI_CONFIGI_POSTFIX, DECODEAPI_CONFIGI_REDUNDANCY_LEVEL,
        DECODEAPI_CONFIGI_AIMERTIMEOUT, DECODEAPI_CONFIGI_LIGHT_MODE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_TRIMRIGHT, DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_TRIGGER_ON,
        DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_POWERSAVEMODE,0x08, DECODEAPI_CONFIGI_SECURITY_LEVEL, DECODEAPI_CONFIGI_TRIMLEFT, DECODEAPI_CONFIGI_TRIGGER_INTERVAL,
        DECODEAPI_CONFIGI_POWERSAVETIMEOUT, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_SAME_READ_VALIDATAION, DECODEAPI_CONFIGI_VIBRATOR_ENABLE, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL,
        DECODEAPI_CONFIGI_MULTIPLE_CONFIRM_NUMBER, DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE, DECODEAPI_CONFIGI_SENDAIMID, DECODEAPI_CONFIGI_GROUPSEPARATOR, DECODEAPI_CONFIGI_LAST, DECODEAPI_CONFIGI_AIMERENABLE,0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type N4313
        /// all of Symbolog can be enabled in A List
        protected uint[] N4313Sym = new uint[] { DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_TRIGGER_ENABLE, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_EXPOSURE_SETTINGS, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_MULTIPLE_CONFIRM_NUMBER,
        DECODEAPI_CONFIGI_BEEP_FAIL_FILE,DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY,DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_TRIMLEFT,
        DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_ILLUM_ON, DECODEAPI_CONFIGI_ENGINE_CONFIG, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ,
        DECODEAPI_CONFIGI_POWERSAVEMODE, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE,
        DECODEAPI_CONFIGI_BEEP_ENABLE, 0x08, DECODEAPI_CONFIGI_GETFIRST, 0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type N560x
        /// all of Symbolog can be enabled in A List
        protected uint[] N560xSym = new uint[] {0x03, DECODEAPI_CONFIGI_POSTFIX_ENABLE,DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_TRIGGER_ENABLE, 
        DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE, DECODEAPI_CONFIGI_DECODE_MODE, DECODEAPI_CONFIGI_ENGINE_CONFIG, DECODEAPI_CONFIGI_ILLUM_ON, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_STITCHING_ENABLE, DECODEAPI_CONFIGI_ALLOW_NON_PROPORTIONAL, DECODEAPI_CONFIGI_OCR_SETTINGS, DECODEAPI_CONFIGI_INVERSE1DMODE, 
        DECODEAPI_CONFIGI_IMAGER_POWER, DECODEAPI_CONFIGI_CENTER_WINDOW_TOLERANCE, DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, 
        DECODEAPI_CONFIGI_BEEP_FAIL_FILE, DECODEAPI_CONFIGI_POSTFIX, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ,DECODEAPI_CONFIGI_TRIMRIGHT, DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_TRIGGER_ON,
        DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_TRIMLEFT, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_MULTIPLE_CONFIRM_NUMBER, DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE,
        DECODEAPI_CONFIGI_GROUPSEPARATOR, DECODEAPI_CONFIGI_AIMERENABLE,0x08, DECODEAPI_CONFIGI_SECURITY_LEVEL,0x04,0x06,0x07, DECODEAPI_CONFIGI_SAME_READ_VALIDATAION, DECODEAPI_CONFIGI_REDUNDANCY_LEVEL, DECODEAPI_CONFIGI_LIGHT_MODE,
        DECODEAPI_CONFIGI_AIMERTIMEOUT, DECODEAPI_CONFIGI_VIBRATOR_ENABLE, DECODEAPI_CONFIGI_MULTIDECODE_ENABLE, 0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type Ue966
        /// all of Symbolog can be enabled in A List
        protected uint[] Ue966Sym = new uint[] { DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_AIMERENABLE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, 0x05, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_DECODE_DELAY, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE,
        0x09, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_POWERSAVEMODE, 0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type Se965
        /// all of Symbolog can be enabled in A List
        protected uint[] Se965Sym = new uint[] { DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_AIMERENABLE, DECODEAPI_CONFIGI_ENGINE_CONFIG,
        DECODEAPI_CONFIGI_ILLUM_ON, 0x05, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_GETFIRST, DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL,
        DECODEAPI_CONFIGI_DECODE_DELAY, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE,
        DECODEAPI_CONFIGI_CENTER_WINDOW_ENABLE,0x09, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_SECURITY_LEVEL, 0x00 };

        /// <summary>
        /// 
        /// </summary> SymIndex list A for Device type Ex25
        /// all of Symbolog can be enabled in A List
        protected uint[] Ex25Sym = new uint[] { 0x04, 0x03,
        0x06, 0x07, DECODEAPI_CONFIGI_POSTFIX_ENABLE, DECODEAPI_CONFIGI_POSTFIX, DECODEAPI_CONFIGI_TERMINATOR, DECODEAPI_CONFIGI_TRIGGER_MODE, DECODEAPI_CONFIGI_VIBRATOR_FAIL_INTERVAL, DECODEAPI_CONFIGI_AIM_ON, DECODEAPI_CONFIGI_TRIGGER_ENABLE,
        DECODEAPI_CONFIGI_LINEAR_SECURITY_LEVEL, DECODEAPI_CONFIGI_DECODE_MODE, DECODEAPI_CONFIGI_LIGHT_MODE, DECODEAPI_CONFIGI_SCAN_ANGLE, DECODEAPI_CONFIGI_ADAPTIVE_SCANNING, DECODEAPI_CONFIGI_ENGINE_CONFIG, DECODEAPI_CONFIGI_ILLUM_ON,
        DECODEAPI_CONFIGI_BIDIRECTIONAL_MODE, DECODEAPI_CONFIGI_LED_ENABLE, DECODEAPI_CONFIGI_BEEP_SCALE, DECODEAPI_CONFIGI_BEEP_ENABLE, 0x42, 0x43,
        DECODEAPI_CONFIGI_VIBRATOR_SUCCESS_INTERVAL, DECODEAPI_CONFIGI_REDUNDANCY_LEVEL, DECODEAPI_CONFIGI_BIDIRECTIONAL_REDUNDENCY, DECODEAPI_CONFIGI_STITCHING_ENABLE, DECODEAPI_CONFIGI_CLOCK_MODE_24MHZ, DECODEAPI_CONFIGI_INVERSE1DMODE,
        DECODEAPI_CONFIGI_AIMERTIMEOUT, DECODEAPI_CONFIGI_POWERSAVEMODE, DECODEAPI_CONFIGI_MULTIDECODE_ENABLE, DECODEAPI_CONFIGI_IMAGER_POWER, DECODEAPI_CONFIGI_TRANSLATE, 0x44, DECODEAPI_CONFIGI_TRIMLEFT, DECODEAPI_CONFIGI_TRIMRIGHT,
        0x00 };
        #endregion

        #region "DecodeApi.h Native Function"
        /// <summary>
        /// The entry points of PM_DecodeApi.dll use default marshalling. DecodeApiSet carries a
        /// setting either as a buffer plus its size or as a plain value in dwNumber. DecodeApiGet
        /// returns a scalar, or a written size, through pdwNumber.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        public static extern bool DecodeApiInit();
        /// <summary>
        /// Called from Close, and also from the constructor when DecodeApiInit reports failure.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        public static extern bool DecodeApiDeinit();
        /// <summary>
        /// The scalar setters below pass a null buffer with size 0 and put the value in dwNumber.
        /// The string and struct setters pass a pointer together with MAX_PATH or the struct size
        /// instead.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        public static extern uint DecodeApiSet(uint dwApiIndex, IntPtr pBuffer, uint dwSize, uint dwNumber);
        /// <summary>
        /// pdwNumber receives the scalar result for flag and level getters. The string getters pass
        /// a size pointer here, and the struct getters pass null because the whole result lands in
        /// pBuffer.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern uint DecodeApiGet(uint dwApiIndex, IntPtr pBuffer, uint dwSize, uint dwNumber, uint* pdwNumber);
        /// <summary>
        /// The library entry point for one property of one symbology. p and n carry the value in
        /// the same way as the buffer and dwNumber of DecodeApiSet.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        public static extern uint aDecodeSetSymProp(uint symIndex, uint propIndex, IntPtr p, uint n);
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern uint aDecodeGetSymProp(uint symIndex, uint propIndex, IntPtr p, uint n, uint* pn);
        /// <summary>
        /// Takes a pointer to a SYM_PROP table along with an int count and a flag. Because SYM_PROP
        /// embeds its string inline, a fixed or stackalloc array of rows can be passed as-is.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern uint aDecodeSetSymProps(SYM_PROP* pSymPropTable, int n, uint keepGoing);
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern uint aDecodeGetSymProps(SYM_PROP* pSymPropTable, int n, uint keepGoing);
        /// <summary>
        /// Returns a native pointer that this class does not track. The same applies to the handle
        /// pointers passed to aDecodeImageDestroyDib.
        /// </summary>
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern IntPtr aDecodeImageCreateDib(BMP_FORMAT* pBmpFromat, int w, int h);
        [DllImport("PM_DecodeApi.dll")]
        unsafe public static extern uint aDecodeImageDestroyDib(uint dwApiIndex, IntPtr p1, IntPtr p2, uint n, uint* pn);

        #endregion

        #region "DecodeApi Events"
        /// <summary>
        /// The backing delegates for the two events are null until someone subscribes, and the
        /// raisers check for null before invoking them.
        /// </summary>
        private ScannerEventHandler _onScanned;
        private ImageEventHandler _onImage;
        /// <summary>
        /// The custom accessors take lock(this) so that two subscriptions made at the same moment
        /// cannot lose one of the combined delegates.
        /// </summary>
        public event ScannerEventHandler OnScanned
        {
            add
            {
                lock (this)
                {
                    _onScanned += value;
                }
            }
            remove
            {
                lock (this)
                {
                    _onScanned -= value;
                }
            }
        }
        /// <summary>
        /// Same locking pattern as OnScanned, applied to the image notification delegate.
        /// </summary>
        public event ImageEventHandler OnImage
        {
            add
            {
                lock (this)
                {
                    _onImage += value;
                }
            }
            remove
            {
                lock (this)
                {
                    _onImage -= value;
                }
            }
        }
        #endregion

        #region "DeCode Class Functions"
        /// <summary>
        /// Created in the constructor. Its Hwnd becomes the library's result target, so decode
        /// messages only arrive while this window exists.
        /// </summary>
        internal CScanMsgWnd scanMsgWnd;
        /// <summary>
        /// Holds the lParam of the most recent WM_DECODE_DONE or WM_IMAGE. WndProc writes it just
        /// before calling a raiser, which passes it to listeners as the last argument.
        /// </summary>
        internal int err;
        /// <summary>
        /// Holds the return value of DecodeApiInit. When it is false, no result target or result
        /// type was set, and the library was deinitialized straight away.
        /// </summary>
        public bool bDecodeApi;
        /// <summary>
        /// Overwritten on every decode message, so fields such as wcsSymName or
        /// dwDecodeTimeMillisecond can be read after OnScanned fires, until the next scan replaces
        /// them.
        /// </summary>
        public DECODE_RESULT m_decodeResult;
        /// <summary>
        /// MessageWindow from Microsoft.WindowsCE.Forms provides a hidden window with a real Hwnd
        /// that native code can post to. This subclass keeps a back reference to its owning
        /// CDecodeApi.
        /// </summary>
        internal class CScanMsgWnd : MessageWindow
        {
            private CDecodeApi _scanclass;
            public CScanMsgWnd(CDecodeApi scannerClass)
            {
                _scanclass = scannerClass;
            }
            /// <summary>
            /// Only the two decode messages are acted on here. Every message, handled or not, still
            /// goes to base.WndProc afterwards.
            /// </summary>
            protected override void WndProc(ref Message m)
            {
                switch (m.Msg)
                {
                    case WM_DECODE_DONE:
                        {
                            // err is set before the raiser runs, so the handler always receives
                            // the status belonging to this message rather than the one before it.
                            _scanclass.err = m.LParam.ToInt32();
                            _scanclass.CallScanMsgEventHandle();
                        }
                        break;
                    case WM_IMAGE:
                        {
                            // Image messages follow the same order: store the status first, then
                            // notify listeners.
                            _scanclass.err = m.LParam.ToInt32();
                            _scanclass.CallImageMsgEventHandle();
                        }
                        break;
                    default:
                        break;
                }
                base.WndProc(ref m);
            }
        }
        /// <summary>
        /// Runs for each WM_DECODE_DONE. It allocates an unmanaged block the size of DECODE_RESULT,
        /// has the library copy the latest result into it, converts it to the managed struct,
        /// raises OnScanned, and frees the block.
        /// </summary>
        public void CallScanMsgEventHandle()
        {
            int nLen = Marshal.SizeOf(typeof(DECODE_RESULT));
            // The library writes raw fixed-layout bytes, so this block comes from the unmanaged
            // heap. A managed object cannot be used because its layout is not guaranteed.
            IntPtr buf = Marshal.AllocHGlobal(nLen);
            try
            {
                // DecodeApiGet receives DECODEAPI_CONFIG_RESULT and Marshal.SizeOf(DECODE_RESULT)
                // as the limit for the write into buf.
                aDecodeGetResult(buf);
                string castuned = "";
                // The converted copy is kept in m_decodeResult as well as used here, so other
                // members can read the full result later.
                m_decodeResult = (DECODE_RESULT)Marshal.PtrToStructure(buf, typeof(DECODE_RESULT));
                castuned = m_decodeResult.wcsDecodeValueEx;
                if (_onScanned != null)
                {
                    // Listeners receive the Ex text, the fixed count 1, the symbology type as a
                    // number, and the status taken from the message lParam.
                    _onScanned(castuned, 1, m_decodeResult.dwSymType, err);
                }
            }
            finally
            {
                // Freeing in finally releases the block even if the conversion or a listener
                // throws.
                Marshal.FreeHGlobal(buf);
            }
        }

        /// <summary>
        /// Reads no data from the library. Listeners receive only the fixed value 1 and the status
        /// from the WM_IMAGE lParam, and must fetch any image themselves, for example with
        /// aDecodeImageCapture.
        /// </summary>
        public void CallImageMsgEventHandle()
        {
            if (_onImage != null)
            {
                _onImage(1, err);
            }
        }

        #region constructor
        /// <summary>
        /// Runs in this order: create the message window, initialize the library, and on success
        /// route results to that window. On failure the library is deinitialized straight away,
        /// while the window stays created.
        /// </summary>
        public CDecodeApi()
        {
            try
            {
                // Check DecodeApi open already and close it
                if (bDecodeApi == true)
                {
                    Close();
                    scanMsgWnd.Dispose();
                }
            }
            catch (Exception ex)
            {
                // Any exception from the close path is caught and its message is only stored in a
                // local, so construction always goes on to create a fresh window.
                string rs = ex.Message;
            }
            // The window must exist before DecodeApiInit succeeds, because its Hwnd is handed to
            // the library as the result target a few lines below.
            scanMsgWnd = new CScanMsgWnd(this);
            bDecodeApi = DecodeApiInit();
            //Check the scanner module init succeeded
            if (bDecodeApi == true)
            {
                uint dwModuleType;
                unsafe
                {
                    // The module type is read only to decide whether to set up routing. The status
                    // returned by this call is not examined.
                    aDecodeGetModuleType(&dwModuleType);
                    //If the Scanner Device type is Known, set the message window handle as dwResultTarget
                    if (dwModuleType != 0)
                    {
                        // Points WM_DECODE_DONE and WM_IMAGE at CScanMsgWnd, which is what makes
                        // OnScanned and OnImage fire at all.
                        aDecodeSetResultTarget(scanMsgWnd.Hwnd);
                        // Result type 0 is set after the target. Close later sets it to 2 before
                        // deinitializing, so the two calls bracket the lifetime of the connection.
                        aDecodeSetResultType(0);
                    }
                }
            }
            //In case Scanner module init failed call DecodeApiDeinit for release the scanner module resource!!
            else
            {
                DecodeApiDeinit();
            }
        }
        /// <summary>
        /// The finalizer performs no cleanup. Close must be called explicitly to end the library
        /// session.
        /// </summary>
        ~CDecodeApi()
        {
        }
        #endregion
        #region "DecodeApi.cs"

        /// <summary>
        /// DecodeApiApi For setting or getting params & Init & Deinit...
        /// </summary>
        /// <returns></returns>

        public void Close()
        {
            // The result type is changed before DecodeApiDeinit, while the library is still
            // initialized to accept the setting.
            aDecodeSetResultType(2);
            DecodeApiDeinit();
        }

        /// <summary>
        /// Returns a fixed constant compiled into this wrapper, without calling the native library.
        /// For the library's own version, use aDecodeGetAPIVersion.
        /// </summary>
        public uint aDecodeApiGetVersion()
        {
            return 0x01010800; // means 1.1.8.0
        }

        /// <summary>
        /// Returns true only for 0, 1 or 2; for example, 3 yields false. aDecodeSetTriggerMode does
        /// not call this check, so callers must apply it themselves if they need it.
        /// </summary>
        public bool aDecodeIsValidTriggerMode(uint dwTriggerMode)
        {
            return (dwTriggerMode == 0 || 1 == dwTriggerMode || 2 == dwTriggerMode) ? true : false;
        }

        /// <summary>
        /// Uses a null buffer with size 0, and the type is written through pdwModuleType.
        /// aDecodeSymSetEnableAll uses this same number to choose its list.
        /// </summary>
        unsafe public uint aDecodeGetModuleType(uint* pdwModuleType)
        {
            return DecodeApiGet(DECODEAPI_INFO_MODULE_TYPE, (IntPtr)0, 0, 0, pdwModuleType);
        }

        unsafe public uint aDecodeGetModuleName(char* wcsModuleName, uint* pdwSize)
        {
            // The caller's char buffer should span MAX_PATH characters, because that size is
            // always sent whatever the real buffer holds. pdwSize receives the size the library
            // reports.
            return DecodeApiGet(DECODEAPI_INFO_MODULE_NAME, (IntPtr)wcsModuleName, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeGetModuleVersion(char* wcsModuleVersion, uint* pdwSize)
        {
            // Same buffer rules as aDecodeGetModuleName, applied to the module version string.
            return DecodeApiGet(DECODEAPI_INFO_MODULE_VERSION, (IntPtr)wcsModuleVersion, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeGetAPIVersion(char* wcsAPIVersion, uint* pdwSize)
        {
            // The API version string follows the same fixed MAX_PATH buffer rule as the other INFO
            // string getters.
            return DecodeApiGet(DECODEAPI_INFO_API_VERSION, (IntPtr)wcsAPIVersion, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeGetDriverVersion(char* wcsDriverVersion, uint* pdwSize)
        {
            // The driver version string also requires a MAX_PATH-sized caller buffer.
            return DecodeApiGet(DECODEAPI_INFO_DRIVER_VERSION, (IntPtr)wcsDriverVersion, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeGetSupport2D(uint* pIsSupported2D)
        {
            // A scalar INFO query: the flag arrives through the pointer, and no buffer is
            // involved.
            return DecodeApiGet(DECODEAPI_INFO_SUPPORT_2D, (IntPtr)0, 0, 0, pIsSupported2D);
        }

        unsafe public uint aDecodeOemInit()
        {
            // Takes no value at all: the buffer is null and both numbers are 0, so the index alone
            // selects the action.
            return DecodeApiSet(DECODEAPI_CONFIG_OEM_INIT, (IntPtr)0, 0, 0);
        }

        unsafe public uint aDecodeSetDefaultAll()
        {
            // Like aDecodeOemInit, this is a command with no payload, sent as a bare configuration
            // index.
            return DecodeApiSet(DECODEAPI_CONFIG_DEFAULT_ALL, (IntPtr)0, 0, 0);
        }

        unsafe public uint aDecodeSetDecodeEnable(uint bEnable)
        {
            // Scalar setters place their value in dwNumber, with a null buffer and size 0.
            return DecodeApiSet(DECODEAPI_CONFIG_DECODE_ENABLE, (IntPtr)0, 0, bEnable);
        }

        unsafe public uint aDecodeGetDecodeEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_DECODE_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        // Set result target as HWND, which the message WM_DECODE_DONE is posted at.
        // If it is not set, by default, the message is posted at DecodeApi.dll's internal window.
        unsafe public uint aDecodeSetResultTarget(IntPtr hResultTarget)
        {
            // The window handle travels as a plain number. The cast goes through int so the 32-bit
            // handle bits pass unchanged into the uint parameter.
            return DecodeApiSet(DECODEAPI_CONFIG_RESULT_TARGET, (IntPtr)0, 0, (uint)(int)hResultTarget);
        }

        // Get result target.
        unsafe public uint aDecodeGetResultTarget(IntPtr* phResultTarget)
        {
            // The IntPtr pointer is reinterpreted as a uint pointer, so the 32-bit value the
            // library writes lands in the caller's handle variable.
            return DecodeApiGet(DECODEAPI_CONFIG_RESULT_TARGET, (IntPtr)0, 0, 0, (uint*)phResultTarget);
        }

        // The default type is DCD_RESULT_TYPE_DEFAULT, also can be set as DCD_RESULT_TYPE_BUFFER and DCD_RESULT_TYPE_FILE

        unsafe public uint aDecodeSetResultType(uint dwResultType)
        {
            // The value is forwarded untouched. The constructor sets 0 and Close sets 2.
            return DecodeApiSet(DECODEAPI_CONFIG_RESULT_TYPE, (IntPtr)0, 0, dwResultType);
        }

        unsafe public uint aDecodeGetResultType(uint* pdwResultType)
        {
            // The current result type comes back through the pointer, with a null buffer.
            return DecodeApiGet(DECODEAPI_CONFIG_RESULT_TYPE, (IntPtr)0, 0, 0, pdwResultType);
        }

        // The symId recognized will sent together with the decode value, which is DCD_AIM_ID, the printable character.

        unsafe public uint aDecodeSetResultSymIdEnable(uint enable)
        {
            // The flag is forwarded as a number, with no range check in this wrapper.
            return DecodeApiSet(DECODEAPI_CONFIG_RESULT_SYM_ID_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetResultSymIdEnable(uint* pEnabled)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_RESULT_SYM_ID_ENABLE, (IntPtr)0, 0, 0, pEnabled);
        }

        unsafe public uint aDecodeGetResult(IntPtr pDecodeResult)
        {
            // The caller's buffer must be at least Marshal.SizeOf(DECODE_RESULT) bytes, since that
            // length is what the library is allowed to fill. No count pointer is needed, so null
            // is passed.
            return DecodeApiGet(DECODEAPI_CONFIG_RESULT, pDecodeResult, (uint)Marshal.SizeOf(typeof(DECODE_RESULT)), 0, null);
        }

        unsafe public uint aDecodeSetPrefixEnable(uint enable)
        {
            return DecodeApiSet(DECODEAPI_CONFIG_PREFIX_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetPrefixEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_PREFIX_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetPrefix(char* wcsPrefix)
        {
            // MAX_PATH is sent as the length whatever the prefix actually is, so wcsPrefix should
            // point at a buffer of that many characters holding the text.
            return DecodeApiSet(DECODEAPI_CONFIG_PREFIX, (IntPtr)wcsPrefix, (uint)MAX_PATH, 0);
        }

        unsafe public uint aDecodeGetPrefix(char* wcsPrefix, uint* pdwSize)
        {
            // The prefix text is written into the caller's MAX_PATH buffer, and its size arrives
            // through pdwSize.
            return DecodeApiGet(DECODEAPI_CONFIG_PREFIX, (IntPtr)wcsPrefix, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeSetPostfixEnable(uint enable)
        {
            // The postfix enable flag is kept separately from the postfix text, set by
            // aDecodeSetPostfix.
            return DecodeApiSet(DECODEAPI_CONFIG_POSTFIX_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetPostfixEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_POSTFIX_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetPostfix(char* wcsPostfix)
        {
            // Same fixed-length rule as aDecodeSetPrefix: the buffer should span MAX_PATH
            // characters.
            return DecodeApiSet(DECODEAPI_CONFIG_POSTFIX, (IntPtr)wcsPostfix, (uint)MAX_PATH, 0);
        }

        unsafe public uint aDecodeGetPostfix(char* wcsPostfix, uint* pdwSize)
        {
            // The postfix text comes back in the caller's buffer, with its size through pdwSize.
            return DecodeApiGet(DECODEAPI_CONFIG_POSTFIX, (IntPtr)wcsPostfix, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeSetTerminator(uint dwTerminator)
        {
            // The terminator travels as a single number in dwNumber, not as a string buffer.
            return DecodeApiSet(DECODEAPI_CONFIG_TERMINATOR, (IntPtr)0, 0, dwTerminator);
        }

        unsafe public uint aDecodeGetTerminator(uint* pdwTerminator)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_TERMINATOR, (IntPtr)0, 0, 0, pdwTerminator);
        }

        unsafe public uint aDecodeSetTriggerMode(uint dwTriggerMode)
        {
            // Any value is passed on. Only 0, 1 and 2 pass aDecodeIsValidTriggerMode, and that
            // check is not applied here.
            return DecodeApiSet(DECODEAPI_CONFIG_TRIGGER_MODE, (IntPtr)0, 0, dwTriggerMode);
        }

        unsafe public uint aDecodeGetTriggerMode(uint* pdwTriggerMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_TRIGGER_MODE, (IntPtr)0, 0, 0, pdwTriggerMode);
        }
        unsafe public uint aDecodeSetTriggerInterval(uint dwTriggerInterval)
        {
            // The interval is forwarded as a plain number. This wrapper attaches no unit to it.
            return DecodeApiSet(DECODEAPI_CONFIG_TRIGGER_INTERVAL, (IntPtr)0, 0, dwTriggerInterval);
        }
        unsafe public uint aDecodeGetTriggerInterval(uint* pdwTriggerInterval)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_TRIGGER_INTERVAL, (IntPtr)0, 0, 0, pdwTriggerInterval);
        }

        unsafe public uint aDecodeSetTriggerOn(uint dwTriggerOn)
        {
            // A setter with no matching getter in this class, so the current trigger-on state
            // cannot be read back through it.
            return DecodeApiSet(DECODEAPI_CONFIG_TRIGGER_ON, (IntPtr)0, 0, dwTriggerOn);
        }

        unsafe public uint aDecodeSetTriggerEnable(uint enable)
        {
            // Sets the trigger enable flag as a scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_TRIGGER_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetTriggerEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_TRIGGER_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetTriggerTimeout(uint dwTriggerTimeout)
        {
            // The timeout value is forwarded unchanged, with no bounds checked here.
            return DecodeApiSet(DECODEAPI_CONFIG_TRIGGER_TIMEOUT, (IntPtr)0, 0, dwTriggerTimeout);
        }

        unsafe public uint aDecodeGetTriggerTimeout(uint* pdwTriggerTimeout)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_TRIGGER_TIMEOUT, (IntPtr)0, 0, 0, pdwTriggerTimeout);
        }

        // Set success or fail led enable. On iWM50's led is hard wired with the vibrator and can not set, but if you call it, the command will be success too.
        unsafe public uint aDecodeSetLedEnable(uint enable)
        {
            return DecodeApiSet(DECODEAPI_CONFIG_LED_ENABLE, (IntPtr)0, 0, enable);
        }

        // Get success or fail led enable. On iWM50's led is hard wired with the vibrator and can not set, but if you call it, the pEnable will return 1.

        unsafe public uint aDecodeGetLedEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_LED_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetBeepEnable(uint enable)
        {
            // The beep enable flag is scalar and sent through dwNumber.
            return DecodeApiSet(DECODEAPI_CONFIG_BEEP_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetBeepEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_BEEP_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetBeepSuccessFile(char* wcsBeepSuccessFile)
        {
            // The sound file path must sit in a MAX_PATH character buffer, since that fixed size
            // is what the library receives.
            return DecodeApiSet(DECODEAPI_CONFIG_BEEP_SUCCESS_FILE, (IntPtr)wcsBeepSuccessFile, (uint)MAX_PATH, 0);
        }

        unsafe public uint aDecodeGetBeepSuccessFile(char* wcsBeepSuccessFile, uint* pdwSize)
        {
            // Reads the success sound path into the caller's MAX_PATH buffer.
            return DecodeApiGet(DECODEAPI_CONFIG_BEEP_SUCCESS_FILE, (IntPtr)wcsBeepSuccessFile, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeSetBeepFailFile(char* wcsBeepFailFile)
        {
            // The fail sound path follows the same fixed-size buffer rule as the success path.
            return DecodeApiSet(DECODEAPI_CONFIG_BEEP_FAIL_FILE, (IntPtr)wcsBeepFailFile, (uint)MAX_PATH, 0);
        }

        unsafe public uint aDecodeGetBeepFailFile(char* wcsBeepFailFile, uint* pdwSize)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_BEEP_FAIL_FILE, (IntPtr)wcsBeepFailFile, (uint)MAX_PATH, 0, pdwSize);
        }

        unsafe public uint aDecodeSetVibratorEnable(uint enable)
        {
            // The vibrator enable flag is kept separately from the two vibration intervals below.
            return DecodeApiSet(DECODEAPI_CONFIG_VIBRATOR_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetVibratorEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_VIBRATOR_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetVibratorSuccessInterval(uint dwVibratorSuccessInterval)
        {
            // The interval value is forwarded unchanged as dwNumber.
            return DecodeApiSet(DECODEAPI_CONFIG_VIBRATOR_SUCCESS_INTERVAL, (IntPtr)0, 0, dwVibratorSuccessInterval);
        }

        unsafe public uint aDecodeGetVibratorSuccessInterval(uint* pdwVibratorSuccessInterval)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_VIBRATOR_SUCCESS_INTERVAL, (IntPtr)0, 0, 0, pdwVibratorSuccessInterval);
        }

        unsafe public uint aDecodeSetVibratorFailInterval(uint dwVibratorFailInterval)
        {
            // The fail interval is independent of the success interval, and each has its own
            // index.
            return DecodeApiSet(DECODEAPI_CONFIG_VIBRATOR_FAIL_INTERVAL, (IntPtr)0, 0, dwVibratorFailInterval);
        }

        unsafe public uint aDecodeGetVibratorFailInterval(uint* pdwVibratorFailInterval)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_VIBRATOR_FAIL_INTERVAL, (IntPtr)0, 0, 0, pdwVibratorFailInterval);
        }

        unsafe public uint aDecodeSymSetEnable(uint symIndex, uint enable)
        {
            // Uses the symbology property path instead of DecodeApiSet. The enable flag travels as
            // n with a null pointer. aDecodeSymSetEnableAll treats a return of 0 from this call as
            // failure.
            return aDecodeSetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_ENABLE, (IntPtr)0, enable);
        }

        unsafe public uint aDecodeSymGetEnable(uint symIndex, uint* pEnable)
        {
            // The symbology's enable state is written through pEnable.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_ENABLE, (IntPtr)0, 0, pEnable);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        unsafe public uint aDecodeSymSetEnableAll(uint enable)
        {
            // Starts at 1 and stays 1 when every entry succeeds, and also when the module type
            // matches no list, in which case nothing is changed.
            uint ret = 1;
            uint dwModuleType;
            // The module type chosen here picks one of the protected per-module arrays. Its status
            // is not checked.
            aDecodeGetModuleType(&dwModuleType);
            // The mapping is: 8 to Se4500Sym, 7 to Se955Sym, 9 to Se655Sym, 4 or 5 to It5x00Sym,
            // 10 to N4313Sym, 11 or 12 to N560xSym, 13 to Ue966Sym, 14 to Se965Sym, and 0xF to
            // Ex25Sym.
            if(dwModuleType == 8)//SE4500
            {
                // There is no length check: the loop stops only at a 0x00 entry. Every list must
                // therefore end with 0x00 and contain no earlier zero, or the loop stops early or
                // runs past the array end.
                for (int i = 0; this.Se4500Sym[i] != 0x00; i++)
                {
                    // The first call returning 0 ends the loop with ret 0. Entries already
                    // processed keep the new state, because nothing is rolled back.
                    if (aDecodeSymSetEnable(this.Se4500Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }else if(dwModuleType == 7)//SE955
            {
                // Same sentinel-terminated walk as above, over the list for module type 7.
                for (int i = 0; this.Se955Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.Se955Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }else if(dwModuleType == 9)//SE655
            {
                // Walks the list for module type 9, with the same first-failure stop.
                for (int i = 0; this.Se655Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.Se655Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }else if (dwModuleType == 5 || dwModuleType == 4)//it5x00
            {
                // Module types 4 and 5 share one list.
                for (int i = 0; this.It5x00Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.It5x00Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }else if ( dwModuleType == 10)//N4313
            {
                // Walks the list for module type 10.
                for (int i = 0; this.N4313Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.N4313Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }
            else if (dwModuleType == 12 || dwModuleType == 11)
            {//N560xSym
                // Module types 11 and 12 share one list.
                for (int i = 0; this.N560xSym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.N560xSym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }
            else if (dwModuleType == 13)//Ue966sym
            {
                // Walks the list for module type 13.
                for (int i = 0; this.Ue966Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.Ue966Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }
            else if (dwModuleType == 14)//Se965
            {
                // Walks the list for module type 14.
                for (int i = 0; this.Se965Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.Se965Sym[i], enable) == 0)
                    {
                        ret = 0; break;
                    }
                }
            }
            else if (dwModuleType == 0xF)//Ex25 module
            {
                // Walks the list for module type 0xF. Its break sits on its own line, but it has
                // the same effect as in the other branches.
                for (int i = 0; this.Ex25Sym[i] != 0x00; i++)
                {
                    if (aDecodeSymSetEnable(this.Ex25Sym[i], enable) == 0)
                    {
                        ret = 0;
                        break;
                    }
                }

            }
            // Returns 1 for success or no matching list, and 0 when some set call failed.
            return ret;
        }

        unsafe public uint aDecodeSymGetName(uint symIndex, char* pName)
        {
            // Passes n as 0 and no size pointer, so the library is not told the length of the
            // caller's name buffer.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_NAME, (IntPtr)pName, 0, null);
        }

        unsafe public uint aDecodeSymGetMinMaxEnable(uint symIndex, uint* pEnable)
        {
            // Read-only in this class. There is no matching setter for the min/max enable flag.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_MIN_MAX_ENABLE, (IntPtr)0, 0, pEnable);
        }

        unsafe public uint aDecodeSymSetMinMax(uint symIndex, Int32 min, Int32 max)
        {
            // min goes into the upper 16 bits and max into the lower 16 bits. For example, min 4
            // and max 48 give 0x00040000 + 0x0030 = 0x00040030. A max above 65535 keeps only its
            // low 16 bits.
            uint number = (uint)((min << 16) + (max & 0xffff));

            return aDecodeSetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_MIN_MAX, (IntPtr)0, number);
        }

        unsafe public uint aDecodeSymSetSymId(uint symIndex, uint symId)
        {
            // The symbology ID travels as the number argument, with a null pointer.
            return aDecodeSetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_SYMID, (IntPtr)0, symId);
        }

        unsafe public uint aDecodeSymGetSymId(uint symIndex, uint* pSymId)
        {
            // The ID is written through pSymId.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_SYMID, (IntPtr)0, 0, pSymId);
        }

        unsafe public uint aDecodeSymGetLocalPropCount(uint symIndex, uint* pCount)
        {
            // The count of local properties comes back through pCount, and it is what a caller
            // would use to bound calls to aDecodeSymGetLocalPropName.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_LOCAL_PROP_COUNT, (IntPtr)0, 0, pCount);
        }

        unsafe public uint aDecodeSymGetLocalPropName(uint symIndex, uint localPropIndex, char* wszPropName)
        {
            // Here the number argument carries which local property to name, and the text is
            // written into wszPropName.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_LOCAL_PROP_NAME, (IntPtr)wszPropName, localPropIndex, null);
        }

        unsafe public uint aDecodeSymSetLocalPropEnable(uint symIndex, uint localPropIndex, uint enable)
        {
            uint number;

            // Only exactly 1 enables. Any other value, 2 included, takes the disable branch.
            if (enable == 1)
            {
                // The top bit carries the enable state alongside the index. For example, index 3
                // enabled gives 0x80000003, while disabled it stays 0x00000003.
                number = 0x80000000 | localPropIndex;
            }
            else
            {
                number = localPropIndex;
            }

            return aDecodeSetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_LOCAL_PROP_ENABLE, (IntPtr)0, number);
        }

        unsafe public uint aDecodeSymGetLocalPropEnable(uint symIndex, uint localPropIndex, uint* pEnable)
        {
            // The local property index goes in as the number argument, and the enable state comes
            // back through pEnable.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_LOCAL_PROP_ENABLE, (IntPtr)0, localPropIndex, pEnable);
        }

        unsafe public IntPtr aDecodeImageCreateDibBMPFORMAT(BMP_FORMAT* pBmpFromat, Int32 w, Int32 h)
        {
            // A direct pass-through. The returned pointer is handed back unchanged, and this class
            // keeps no reference to it.
            return aDecodeImageCreateDib(pBmpFromat, w, h);
        }

        unsafe public uint aDecodeImageDestroyDibBMPFORMAT(uint dwApiIndex, IntPtr p1, IntPtr p2, uint n, uint* pn)
        {
            // Also a pass-through, forwarding all five arguments to the native destroy call.
            return aDecodeImageDestroyDib(dwApiIndex, p1, p2, n, pn);
        }

        unsafe public uint aDecodeSetClockMode24Mhz(uint enable)
        {
            // The clock mode flag is scalar and forwarded as is.
            return DecodeApiSet(DECODEAPI_CONFIG_CLOCK_MODE_24MHZ, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetClockMode24Mhz(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_CLOCK_MODE_24MHZ, (IntPtr)0, 0, 0, pEnable);
        }

        public uint aDecodeSetExposureSettings(IntPtr psExposure)
        {
            // psExposure must point at unmanaged memory of at least 20 bytes holding an
            // EXPOSURE_SETTINGS, for example memory from Marshal.AllocHGlobal filled with
            // Marshal.StructureToPtr.
            return DecodeApiSet(DECODEAPI_CONFIG_EXPOSURE_SETTINGS, psExposure, (uint)Marshal.SizeOf(typeof(EXPOSURE_SETTINGS)), 0);
        }

        unsafe public uint aDecodeGetExposureSettings(IntPtr psExposure)
        {
            // The library fills the caller's block, which is read back with Marshal.PtrToStructure
            // into EXPOSURE_SETTINGS.
            return DecodeApiGet(DECODEAPI_CONFIG_EXPOSURE_SETTINGS, psExposure, (uint)Marshal.SizeOf(typeof(EXPOSURE_SETTINGS)), 0, null);
        }

        public uint aDecodeSetCenterWindowRect(IntPtr pRect)
        {
            // pRect must point at 16 bytes laid out as RECT.
            return DecodeApiSet(DECODEAPI_CONFIG_CENTERWINDOWRECT, pRect, (uint)Marshal.SizeOf(typeof(RECT)), 0);
        }

        unsafe public uint aDecodeGetCenterWindowRect(IntPtr pRect)
        {
            // The window rectangle is written into the caller's 16-byte block.
            return DecodeApiGet(DECODEAPI_CONFIG_CENTERWINDOWRECT, pRect, (uint)Marshal.SizeOf(typeof(RECT)), 0, null);
        }

        public uint aDecodeSetOCRTemplates(IntPtr pOCRTemplates)
        {
            // The block must hold a full OCR_PROP, because Marshal.SizeOf of all four fixed
            // strings is sent as the length.
            return DecodeApiSet(DECODEAPI_CONFIG_OCR_SETTINGS, pOCRTemplates, (uint)Marshal.SizeOf(typeof(OCR_PROP)), 0);
        }

        unsafe public uint aDecodeGetOCRTemplates(IntPtr pOCRTemplates)
        {
            // Fills the caller's OCR_PROP-sized block, all four template strings at once.
            return DecodeApiGet(DECODEAPI_CONFIG_OCR_SETTINGS, pOCRTemplates, (uint)Marshal.SizeOf(typeof(OCR_PROP)), 0, null);
        }

        unsafe public uint aDecodeImageStreamInit()
        {
            // Each stream call only sends its own IMAGE index. This class keeps no record of
            // whether a stream is open, so the order of init, start, read and stop is up to the
            // caller and the library.
            return DecodeApiSet(DECODEAPI_IMAGE_STREAM_INIT, (IntPtr)0, 0, 0);
        }

        unsafe public uint aDecodeImageStreamStart()
        {
            // Starts streaming with no payload.
            return DecodeApiSet(DECODEAPI_IMAGE_STREAM_START, (IntPtr)0, 0, 0);
        }

        unsafe public uint aDecodeImageStreamRead(byte* pImageData, uint* pdwImageSize)
        {
            // The buffer is passed with size 0, so the library is not told its capacity. The image
            // size comes back through pdwImageSize.
            return DecodeApiGet(DECODEAPI_IMAGE_STREAM_READ, (IntPtr)pImageData, 0, 0, pdwImageSize);
        }

        unsafe public uint aDecodeImageStreamStop()
        {
            // Stops the stream with a bare IMAGE index.
            return DecodeApiSet(DECODEAPI_IMAGE_STREAM_STOP, (IntPtr)0, 0, 0);
        }

        unsafe public uint aDecodeImageCapture(byte* pImageBuffer, uint* pdwImageSize)
        {
            // Like the stream read, this sends the buffer with size 0 and receives the size
            // through the pointer.
            return DecodeApiGet(DECODEAPI_IMAGE_CAPTURE, (IntPtr)pImageBuffer, 0, 0, pdwImageSize);
        }

        unsafe public uint aDecodeSetScanImageMode(uint dwImageOn)
        {
            // Belongs to the IMAGE category rather than CONFIG, and the flag is sent as a number.
            return DecodeApiSet(DECODEAPI_IMAGE_SCANIMAGEMODE, (IntPtr)0, 0, dwImageOn);
        }

        unsafe public uint aDecodeGetScanImageMode(uint* pdwImageOn)
        {
            // The scan image mode comes back through pdwImageOn.
            return DecodeApiGet(DECODEAPI_IMAGE_SCANIMAGEMODE, (IntPtr)0, 0, 0, pdwImageOn);
        }

        unsafe public uint aDecodeSetCenterWindowEnable(uint enable)
        {
            // Sets the center window enable flag, separate from the rectangle set by
            // aDecodeSetCenterWindowRect.
            return DecodeApiSet(DECODEAPI_CONFIG_CENTER_WINDOW_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetCenterWindowEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_CENTER_WINDOW_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetDecodeMode(uint dwDecodeMode)
        {
            // The mode is forwarded unchanged.
            return DecodeApiSet(DECODEAPI_CONFIG_DECODE_MODE, (IntPtr)0, 0, dwDecodeMode);
        }

        unsafe public uint aDecodeGetDecodeMode(uint* pdwDecodeMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_DECODE_MODE, (IntPtr)0, 0, 0, pdwDecodeMode);
        }

        unsafe public uint aDecodeSetDecodeDelay(uint dwDelayMillisecond)
        {
            // The delay value goes as dwNumber. The parameter name gives milliseconds as the unit.
            return DecodeApiSet(DECODEAPI_CONFIG_DECODE_DELAY, (IntPtr)0, 0, dwDelayMillisecond);
        }

        unsafe public uint aDecodeGetDecodeDelay(uint* pdwDelayMillisecond)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_DECODE_DELAY, (IntPtr)0, 0, 0, pdwDelayMillisecond);
        }

        unsafe public uint aDecodeImageSetLightMode(uint dwLightMode)
        {
            // Despite the Image prefix in its name, this uses the CONFIG category index
            // DECODEAPI_CONFIG_LIGHT_MODE.
            return DecodeApiSet(DECODEAPI_CONFIG_LIGHT_MODE, (IntPtr)0, 0, dwLightMode);
        }

        unsafe public uint aDecodeImageGetLightMode(uint* pdwLightMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_LIGHT_MODE, (IntPtr)0, 0, 0, pdwLightMode);
        }

        unsafe public uint aDecodeSetAimOn(uint dwAimOn)
        {
            // The aim flag is sent as a scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_AIM_ON, (IntPtr)0, 0, dwAimOn);
        }

        unsafe public uint aDecodeGetAimOn(uint* pdwAimOn)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_AIM_ON, (IntPtr)0, 0, 0, pdwAimOn);
        }

        unsafe public uint aDecodeSetIllumOn(uint dwIllumOn)
        {
            // The illumination flag is sent as a scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_ILLUM_ON, (IntPtr)0, 0, dwIllumOn);
        }

        unsafe public uint aDecodeGetIllumOn(uint* pdwIllumOn)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_ILLUM_ON, (IntPtr)0, 0, 0, pdwIllumOn);
        }

        unsafe public uint aDecodeGetEngineConfig(IntPtr pEnginConfig)
        {
            // The library fills a caller block of Marshal.SizeOf(ENGINE_CONFIG), 68 bytes, and
            // nothing comes back through the count pointer.
            return DecodeApiGet(DECODEAPI_CONFIG_ENGINE_CONFIG, pEnginConfig, (uint)Marshal.SizeOf(typeof(ENGINE_CONFIG)), 0, null);
        }

        unsafe public uint aDecodeSetInverse1DMode(uint dwInverseMode)
        {
            // The inverse mode value is forwarded unchanged.
            return DecodeApiSet(DECODEAPI_CONFIG_INVERSE1DMODE, (IntPtr)0, 0, dwInverseMode);
        }

        unsafe public uint aDecodeGetInverse1DMode(uint* pdwInverseMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_INVERSE1DMODE, (IntPtr)0, 0, 0, pdwInverseMode);
        }

        unsafe public uint aDecodeSetLinearSecurityLevel(uint dwLinearSecurityLevel)
        {
            // The level is forwarded as a number, with no range check here.
            return DecodeApiSet(DECODEAPI_CONFIG_LINEAR_SECURITY_LEVEL, (IntPtr)0, 0, dwLinearSecurityLevel);
        }

        unsafe public uint aDecodeGetLinearSecurityLevel(uint* pdwLinearSecurityLevel)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_LINEAR_SECURITY_LEVEL, (IntPtr)0, 0, 0, pdwLinearSecurityLevel);
        }

        unsafe public uint aDecodeSetBidirectionalMode(uint dwBidirectionalMode)
        {
            // The bidirectional mode is sent as a scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_BIDIRECTIONAL_MODE, (IntPtr)0, 0, dwBidirectionalMode);
        }

        unsafe public uint aDecodeGetBidirectionalMode(uint* pdwBidirectionalMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_BIDIRECTIONAL_MODE, (IntPtr)0, 0, 0, pdwBidirectionalMode);
        }

        unsafe public uint aDecodeSetPowerSaveMode(uint dwPowerSaveMode)
        {
            // The power save mode is kept separately from its timeout, set by
            // aDecodeSetPowerSaveTimeOut.
            return DecodeApiSet(DECODEAPI_CONFIG_POWERSAVEMODE, (IntPtr)0, 0, dwPowerSaveMode);
        }

        unsafe public uint aDecodeGetPowerSaveMode(uint* pdwPowerSaveMode)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_POWERSAVEMODE, (IntPtr)0, 0, 0, pdwPowerSaveMode);
        }

        unsafe public uint aDecodeSetPowerSaveTimeOut(uint dwPowerSaveTimeOut)
        {
            // The timeout is forwarded as dwNumber.
            return DecodeApiSet(DECODEAPI_CONFIG_POWERSAVETIMEOUT, (IntPtr)0, 0, dwPowerSaveTimeOut);
        }

        unsafe public uint aDecodeGetPowerSaveTimeOut(uint* pdwPowerSaveTimeOut)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_POWERSAVETIMEOUT, (IntPtr)0, 0, 0, pdwPowerSaveTimeOut);
        }

        unsafe public uint aDecodeSymSetRedundancy(uint symIndex, uint redundancy)
        {
            // Redundancy is set per symbology through the property path, using
            // PROP_TYPE.DCD_PROP_REDUNDANCY, which is 13.
            return aDecodeSetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_REDUNDANCY, (IntPtr)0, redundancy);
        }

        unsafe public uint aDecodeSymSGetRedundancy(uint symIndex, uint* pRedundancy)
        {
            // Reads the per-symbology redundancy through pRedundancy.
            return aDecodeGetSymProp(symIndex, (uint)PROP_TYPE.DCD_PROP_REDUNDANCY, (IntPtr)0, 0, pRedundancy);
        }

        unsafe public uint aDecodeSetImagerPower(uint enable)
        {
            // The imager power flag is scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_IMAGER_POWER, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetImagerPower(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_IMAGER_POWER, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetMultipleConfirm(uint dwMultiConfirm)
        {
            // The confirm count is forwarded unchanged.
            return DecodeApiSet(DECODEAPI_CONFIG_MULTIPLE_CONFIRM_NUMBER, (IntPtr)0, 0, dwMultiConfirm);
        }

        unsafe public uint aDecodeGetMultipleConfirm(uint* pdwMultiConfirm)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_MULTIPLE_CONFIRM_NUMBER, (IntPtr)0, 0, 0, pdwMultiConfirm);
        }

        unsafe public uint aDecodeSetAimerEnable(uint dwAimerEnable)
        {
            // The aimer enable flag has its own index, distinct from DECODEAPI_CONFIG_AIM_ON used
            // by aDecodeSetAimOn.
            return DecodeApiSet(DECODEAPI_CONFIG_AIMERENABLE, (IntPtr)0, 0, dwAimerEnable);
        }

        unsafe public uint aDecodeGetAimerEnable(uint* pdwAimerEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_AIMERENABLE, (IntPtr)0, 0, 0, pdwAimerEnable);
        }

        unsafe public uint aDecodeSetAimerTimeOut(uint dwAimerTimeOut)
        {
            // The aimer timeout is sent as a number.
            return DecodeApiSet(DECODEAPI_CONFIG_AIMERTIMEOUT, (IntPtr)0, 0, dwAimerTimeOut);
        }

        unsafe public uint aDecodeGetAimerTimeOut(uint* pdwAimerTimeOut)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_AIMERTIMEOUT, (IntPtr)0, 0, 0, pdwAimerTimeOut);
        }

        unsafe public uint aDecodeSetMultiDecodeEnable(uint enable)
        {
            // The multi-decode flag is scalar.
            return DecodeApiSet(DECODEAPI_CONFIG_MULTIDECODE_ENABLE, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetMultiDecodeEnable(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_MULTIDECODE_ENABLE, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetSameReadDataValidation(uint dwLevel)
        {
            // The validation level is forwarded as dwNumber.
            return DecodeApiSet(DECODEAPI_CONFIG_SAME_READ_VALIDATAION, (IntPtr)0, 0, dwLevel);
        }

        unsafe public uint aDecodeGetSameReadDataValidation(uint* pdwLevel)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_SAME_READ_VALIDATAION, (IntPtr)0, 0, 0, pdwLevel);
        }

        unsafe public uint aDecodeSetCenterWindowTolerance(uint dwLevel)
        {
            // The tolerance level is separate from the center window enable flag and the
            // rectangle.
            return DecodeApiSet(DECODEAPI_CONFIG_CENTER_WINDOW_TOLERANCE, (IntPtr)0, 0, dwLevel);
        }

        unsafe public uint aDecodeGetCenterWindowTolerance(uint *pdwLevel)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_CENTER_WINDOW_TOLERANCE, (IntPtr)0, 0, 0, pdwLevel);
        }

        unsafe public uint aDecodeSetSendAimID(uint enable)
        {
            // The flag is sent as a number.
            return DecodeApiSet(DECODEAPI_CONFIG_SENDAIMID, (IntPtr)0, 0, enable);
        }

        unsafe public uint aDecodeGetSendAimID(uint* pEnable)
        {
            return DecodeApiGet(DECODEAPI_CONFIG_SENDAIMID, (IntPtr)0, 0, 0, pEnable);
        }

        unsafe public uint aDecodeSetGroupSeparator(uint dwGS)
        {
            // The group separator travels as a single number, not as a string buffer.
            return DecodeApiSet(DECODEAPI_CONFIG_GROUPSEPARATOR, (IntPtr)0, 0, dwGS);
        }

        unsafe public uint aDecodeGetGroupSeparator(uint* pdwGS)
        {
            // Reads the group separator value back through pdwGS.
            return DecodeApiGet(DECODEAPI_CONFIG_GROUPSEPARATOR, (IntPtr)0, 0, 0, pdwGS);
        }
        #endregion
        #endregion
    }

}
