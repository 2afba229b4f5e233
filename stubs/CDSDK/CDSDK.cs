// Stand-in for the camera maker's RAW SDK (CDSDK functions and CDTYPES types, RCSDK.DLL), used by clCanon.
// The SDK is a Windows device library that is not on this machine, so RCStartSDK answers that it is not
// there and clCanon falls back to the program's own RAW handling. No other call is reached after that;
// each gives the same answer.
using System;

public static class CDTYPES
{
    public const int cdOK = 0;
    // The code every call of the stand-in returns: the SDK is not installed.
    internal const int cdSDK_NOT_PRESENT = 0x0000000B;

    public enum ImageProperty
    {
        cdBASE_IMG_PROP_HEIGHT = 1,
        cdBASE_IMG_PROP_ROTATION_ANGLE = 2,
        cdBASE_IMG_PROP_WIDTH = 3,
        cdIMG_PROP_AEB_EXPOSURE_COMP = 4,
        cdIMG_PROP_AF_DISTANCE = 5,
        cdIMG_PROP_AIAE = 6,
        cdIMG_PROP_APERTUREVALUE_DCF = 7,
        cdIMG_PROP_AUTOWHITEBALANCE_DCF = 8,
        cdIMG_PROP_AV = 9,
        cdIMG_PROP_AV_MAX = 10,
        cdIMG_PROP_AV_OPEN = 11,
        cdIMG_PROP_BODY_ID = 12,
        cdIMG_PROP_BODY_ID_DESC = 13,
        cdIMG_PROP_COLORSPACE_DCF = 14,
        cdIMG_PROP_COLORSPACE_EX = 15,
        cdIMG_PROP_COLOR_GAIN = 16,
        cdIMG_PROP_COMMENT = 17,
        cdIMG_PROP_CONFIG_NAME = 18,
        cdIMG_PROP_EF = 19,
        cdIMG_PROP_EF_GUIDE_NUMBER = 20,
        cdIMG_PROP_EXPOSUREMODE_DCF = 21,
        cdIMG_PROP_EXPOSURE_COMP = 22,
        cdIMG_PROP_FLASH_COMP = 23,
        cdIMG_PROP_FOCAL_LENGTH = 24,
        cdIMG_PROP_FOCAL_LENGTH_DCF = 25,
        cdIMG_PROP_FOCAL_LENGTH_TELE = 26,
        cdIMG_PROP_FOCAL_LENGTH_WIDE = 27,
        cdIMG_PROP_FOCUS_MODE = 28,
        cdIMG_PROP_FOCUS_POSITION = 29,
        cdIMG_PROP_ISO_SPEED_RATINGS = 30,
        cdIMG_PROP_IS_SETTING = 31,
        cdIMG_PROP_LENS_TYPE = 32,
        cdIMG_PROP_MODEL_NAME = 33,
        cdIMG_PROP_SENSITIVITY = 34,
        cdIMG_PROP_SERIAL_NUMBER = 35,
        cdIMG_PROP_SHARPNESS = 36,
        cdIMG_PROP_SHOOTING_MODE = 37,
        cdIMG_PROP_SHUTTERSPEED_DCF = 38,
        cdIMG_PROP_SLOW_SHUTTER = 39,
        cdIMG_PROP_TV = 40,
        cdIMG_PROP_WB_COLOR_TEMP = 41,
        cdIMG_PROP_WHITE_BALANCE = 42
    }

    public enum FocusMode
    {
        cdFOCUS_MODE_AI_FOCUS_AF = 1,
        cdFOCUS_MODE_AI_SERVO_AF = 2,
        cdFOCUS_MODE_CONTINUOUS_AF = 3,
        cdFOCUS_MODE_MF = 4,
        cdFOCUS_MODE_ONE_SHOT_AF = 5,
        cdFOCUS_MODE_PAN_FOCUS = 6,
        cdFOCUS_MODE_SINGLE_AF = 7,
        cdFOCUS_MODE_UNKNOWN = 8
    }

    public enum ShootingMode
    {
        cdSHOOTING_MODE_AUTO = 1,
        cdSHOOTING_MODE_AV = 2,
        cdSHOOTING_MODE_BULB = 3,
        cdSHOOTING_MODE_BW = 4,
        cdSHOOTING_MODE_FAR_SCENE = 5,
        cdSHOOTING_MODE_FAST_SHUTTER = 6,
        cdSHOOTING_MODE_PORTRAIT = 7,
        cdSHOOTING_MODE_PROGRAM = 8,
        cdSHOOTING_MODE_SPOT = 9
    }

    public struct cdVersionInfo { public int Size; public int MajorVersion; public int MinorVersion; }

    public struct cdSourceInfo { }

    public struct cdStgMediumData { public string lpszFileName; }

    public struct cdStgMedium { public int Type; public cdStgMediumData u; }

    public struct cdDevT_Dimension { public int ReductNumerator; }

    public struct cdImagePropertyStruct { public ImageProperty PicPropID; public int DataSize; }

    public struct cdBaseImagePropertyStruct { public ImageProperty BaseImgPropID; public int DataSizeas; }
}

public static class CDSDK
{
    public delegate int cdProgressCallbackFunction(int progress, int status, int context);

    const int Missing = CDTYPES.cdSDK_NOT_PRESENT;

    public static int RCStartSDK(ref CDTYPES.cdVersionInfo version, int option) { return Missing; }
    public static int RCFinishSDK() { return Missing; }
    public static int RCMakeImageItem(ref CDTYPES.cdStgMedium medium, int option, ref int item) { return Missing; }
    public static int RCOpenImage(int item) { return Missing; }
    public static int RCCloseImage(int item) { return Missing; }
    public static int RCGetPicture(int item, ref int picture) { return Missing; }
    public static int RCEnumBaseImageDataPropertyReset(int picture, ref int list) { return Missing; }
    public static int RCGetBaseImageDataPropertyCount(int list, ref int count) { return Missing; }
    public static int RCEnumBaseImageDataPropertyNext(int list, ref CDTYPES.cdBaseImagePropertyStruct prop) { return Missing; }
    public static int RCEnumBaseImageDataPropertyRelease(int list) { return Missing; }
    public static int RC_VB_GetBaseImageDataProperty(int picture, CDTYPES.ImageProperty id, int size, byte[] buffer) { return Missing; }
    public static int RC_VB_EnumImageItemPropertyReset(int item, ref int list) { return Missing; }
    public static int RC_VB_EnumImageItemPropertyNext(int list, ref CDTYPES.cdImagePropertyStruct prop) { return Missing; }
    public static int RC_VB_GetImageItemProperty(int item, CDTYPES.ImageProperty id, int size, byte[] buffer) { return Missing; }
    public static int RCCreateRAWObject(ref CDTYPES.cdStgMedium medium, ref int raw) { return Missing; }
    public static int RCDevelop(int raw, int itemOption, int outData, ref CDTYPES.cdDevT_Dimension dimension, ref CDTYPES.cdStgMedium output,
        cdProgressCallbackFunction progress, int postEffect, int progressQuantum) { return Missing; }
    public static int RCDisposeRAWObject(int raw) { return Missing; }
}
