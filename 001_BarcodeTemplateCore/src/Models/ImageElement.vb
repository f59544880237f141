' Describes a serializable image element on a label. It records where the image comes from, either
' a file path or an embedded Base64 payload, and how it is cropped, fitted, resampled, adjusted
' and converted to monochrome for printing. The class only stores these settings with their
' defaults, while the attributes group and document them for a property grid.
Imports System.ComponentModel

Namespace Models

    <Serializable>
    Public Class ImageElement
        Inherits LabelElement

        <Category("Image source")>
        Public Property ImageFilePath As String = ""

        ''' <summary>
        ''' Browsable(False) keeps this encoded image payload out of the property grid; it still
        ''' travels with the element when the element is serialized.
        ''' </summary>
        <Category("Image source")>
        <Browsable(False)>
        Public Property ImageBase64 As String = ""

        ''' <summary>
        ''' DefaultValue only tells designers which value counts as unchanged, for bold display and
        ''' Reset. The initializer is what actually sets True, so the two must change together.
        ''' </summary>
        <Category("Layout")>
        <Description("Legacy compatibility option. When FitMode is Automatic, True uses Contain and False uses Stretch.")>
        <DefaultValue(True)>
        Public Property KeepAspectRatio As Boolean = True

        <Category("Image quality")>
        <Description("Controls how the source image fits inside the element bounds.")>
        <DefaultValue(0)>
        Public Property FitMode As ImageFitMode = ImageFitMode.Automatic

        <Category("Image quality")>
        <Description("Identifies the image content so the production renderer can choose safer scaling and monochrome processing.")>
        <DefaultValue(0)>
        Public Property PrintMode As ImagePrintMode = ImagePrintMode.Automatic

        <Category("Image quality")>
        <Description("Controls image resampling. Automatic uses nearest-neighbor for line art and high-quality bicubic for logos and photographs.")>
        <DefaultValue(0)>
        Public Property InterpolationQuality As ImageInterpolationQuality = ImageInterpolationQuality.Automatic

        <Category("Thermal printing")>
        <Description("Controls monochrome conversion for this image. Automatic follows PrintMode and the selected printer profile.")>
        <DefaultValue(0)>
        Public Property MonochromeMode As ImageMonochromeMode = ImageMonochromeMode.Automatic

        ''' <summary>
        ''' Neither this 0–255 range nor the other ranges described here is enforced by these
        ''' properties; any Integer is stored as given.
        ''' </summary>
        <Category("Thermal printing")>
        <Description("Black/white threshold used by Threshold and AdaptiveThreshold modes. Valid range is 0 to 255.")>
        <DefaultValue(160)>
        Public Property Threshold As Integer = 160

        <Category("Image adjustments")>
        <Description("Brightness correction from -100 to 100.")>
        <DefaultValue(0)>
        Public Property Brightness As Integer = 0

        <Category("Image adjustments")>
        <Description("Contrast correction from -100 to 100.")>
        <DefaultValue(0)>
        Public Property Contrast As Integer = 0

        <Category("Image adjustments")>
        <Description("Gamma correction. Values below 1 darken and values above 1 lighten.")>
        Public Property Gamma As Decimal = 1D

        <Category("Image adjustments")>
        <DefaultValue(False)>
        Public Property Invert As Boolean = False

        ''' <summary>
        ''' Each side is a percentage of the source image taken before fitting. At the 49 limit on
        ''' two opposite sides, 2 percent of the width or height remains.
        ''' </summary>
        <Category("Crop percent")>
        <Description("Percentage cropped from the left side before fitting. Valid range is 0 to 49.")>
        <DefaultValue(0)>
        Public Property CropLeftPercent As Integer = 0

        <Category("Crop percent")>
        <Description("Percentage cropped from the top before fitting. Valid range is 0 to 49.")>
        <DefaultValue(0)>
        Public Property CropTopPercent As Integer = 0

        <Category("Crop percent")>
        <Description("Percentage cropped from the right side before fitting. Valid range is 0 to 49.")>
        <DefaultValue(0)>
        Public Property CropRightPercent As Integer = 0

        <Category("Crop percent")>
        <Description("Percentage cropped from the bottom before fitting. Valid range is 0 to 49.")>
        <DefaultValue(0)>
        Public Property CropBottomPercent As Integer = 0

    End Class

End Namespace
