' Declares the enumerations used by the label models for printer output, image conversion, barcode
' detection, text fitting, rotation and stroke style. Every member has an explicit number, so its
' stored value stays fixed even if members are reordered.
Imports System.Xml.Serialization

Namespace Models
    ''' <summary>
    ''' Raw modes export printer commands. WindowsBitmap has no command export and goes through a
    ''' Windows printer driver.
    ''' </summary>
    Public Enum PrinterMode As Byte
        WindowsBitmap = 0
        ZplRaster = 1
        EplRaster = 2
    End Enum


    ''' <summary>
    ''' Same-named members differ numerically from ImageMonochromeMode: Threshold is 0 here but 2
    ''' there, so converting between the two by number mismatches.
    ''' </summary>
    Public Enum MonochromeDitherMode
        Threshold = 0
        Ordered4x4 = 1
        FloydSteinberg = 2
    End Enum

    Public Enum ImagePrintMode
        ''' <summary>
        ''' Automatic is 0, so each of the Automatic enums defaults to it when unset.
        ''' </summary>
        Automatic = 0
        PreserveColor = 1
        LineArt = 2
        Logo = 3
        Photo = 4
        PreserveMonochrome = 5
    End Enum

    Public Enum ImageMonochromeMode
        Automatic = 0
        None = 1
        Threshold = 2
        AdaptiveThreshold = 3
        Ordered4x4 = 4
        FloydSteinberg = 5
    End Enum

    Public Enum ImageFitMode
        Automatic = 0
        Contain = 1
        Cover = 2
        Stretch = 3
        ActualSize = 4
    End Enum

    Public Enum ImageInterpolationQuality
        Automatic = 0
        NearestNeighbor = 1
        Bilinear = 2
        HighQualityBicubic = 3
    End Enum

    Public Enum BarcodeAutoDetectMode
        Manual = 0
        AutoLinearBest = 1
        AutoRetailGtin = 2
        AutoAllow2D = 3
    End Enum

    Public Enum TextAutoFitMode
        None = 0
        ShrinkToFit = 1
        FillBox = 2
    End Enum

    ''' <summary>
    ''' Each step is a quarter turn: the value times 90 degrees.
    ''' </summary>
    Public Enum ElementRotation
        Rotate0 = 0
        Rotate90 = 1
        Rotate180 = 2
        Rotate270 = 3
    End Enum

    Public Enum StrokeStyle
        Solid = 0
        Dash = 1
        Dot = 2
        DashDot = 3
        DashDotDot = 4
    End Enum
End Namespace
