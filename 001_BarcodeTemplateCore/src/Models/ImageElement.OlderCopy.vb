' Holds the settings for an image placed on a label: where the picture comes from (a file path or
' Base64 text), how it is fitted and resampled, how it is reduced to black and white for thermal
' printing, tone adjustments and percentage crops from each side. The class only stores values,
' and nothing here reads or draws the image. The constructor gives every property its starting
' value, and the Category, DefaultValue and Description attributes group and explain each property
' for a property grid.
Imports System.ComponentModel

Namespace Models
<Serializable()> _
Public Class ImageElement
    Inherits LabelElement

    ''' <summary>
    ''' Threshold 160 lies inside the 0–255 range. Gamma 1 leaves tones unchanged, and zero
    ''' brightness and contrast sit at the centre of their -100 to 100 ranges.
    ''' </summary>
    Public Sub New()
        ImageFilePath = ""
        ImageBase64 = ""
        KeepAspectRatio = True
        ' Each mode enum starts at its Automatic member, so the choice is left to the setting that
        ' the description of each mode says it follows.
        FitMode = ImageFitMode.Automatic
        PrintMode = ImagePrintMode.Automatic
        InterpolationQuality = ImageInterpolationQuality.Automatic
        MonochromeMode = ImageMonochromeMode.Automatic
        Threshold = 160
        Brightness = 0
        Contrast = 0
        ' The D suffix makes the literal a Decimal, matching the type of Gamma.
        Gamma = 1D
        Invert = False
        CropLeftPercent = 0
        CropTopPercent = 0
        CropRightPercent = 0
        CropBottomPercent = 0
    End Sub

    <Category("Image source")> _
    Public Property ImageFilePath As String

    ''' <summary>
    ''' Hidden from the property grid, so it can only be set from code.
    ''' </summary>
    <Category("Image source")> _
    <Browsable(False)> _
    Public Property ImageBase64 As String

    <Category("Layout")> _
    <DefaultValue(True)> _
    <Description("Legacy compatibility option. When FitMode is Automatic, True uses Contain and False uses Stretch.")> _
    Public Property KeepAspectRatio As Boolean

    <Category("Image quality")> _
    <DefaultValue(0)> _
    <Description("Controls how the source image fits inside the element bounds.")> _
    Public Property FitMode As ImageFitMode

    <Category("Image quality")> _
    <DefaultValue(0)> _
    <Description("Identifies the image content so the production renderer can choose safer scaling and monochrome processing.")> _
    Public Property PrintMode As ImagePrintMode

    <Category("Image quality")> _
    <DefaultValue(0)> _
    <Description("Controls image resampling. Automatic uses nearest-neighbor for line art and high-quality bicubic for logos and photographs.")> _
    Public Property InterpolationQuality As ImageInterpolationQuality

    <Category("Thermal printing")> _
    <DefaultValue(0)> _
    <Description("Controls monochrome conversion for this image. Automatic follows PrintMode and the selected printer profile.")> _
    Public Property MonochromeMode As ImageMonochromeMode

    ''' <summary>
    ''' As an auto-property, Threshold accepts any Integer; the 0 to 255 range appears only in the
    ''' description and is not checked in this class.
    ''' </summary>
    <Category("Thermal printing")> _
    <DefaultValue(160)> _
    <Description("Black/white threshold used by Threshold and AdaptiveThreshold modes. Valid range is 0 to 255.")> _
    Public Property Threshold As Integer

    <Category("Image adjustments")> _
    <DefaultValue(0)> _
    <Description("Brightness correction from -100 to 100.")> _
    Public Property Brightness As Integer

    <Category("Image adjustments")> _
    <DefaultValue(0)> _
    <Description("Contrast correction from -100 to 100.")> _
    Public Property Contrast As Integer

    ''' <summary>
    ''' Unlike the other adjustments, Gamma has no DefaultValue attribute, so its starting value of
    ''' 1 comes only from the constructor.
    ''' </summary>
    <Category("Image adjustments")> _
    <Description("Gamma correction. Values below 1 darken and values above 1 lighten.")> _
    Public Property Gamma As Decimal

    <Category("Image adjustments")> _
    <DefaultValue(False)> _
    Public Property Invert As Boolean

    ''' <summary>
    ''' With each side at most 49, opposite crops total at most 98%, so at least 2% of the image
    ''' always remains.
    ''' </summary>
    <Category("Crop percent")> _
    <DefaultValue(0)> _
    <Description("Percentage cropped from the left side before fitting. Valid range is 0 to 49.")> _
    Public Property CropLeftPercent As Integer

    <Category("Crop percent")> _
    <DefaultValue(0)> _
    <Description("Percentage cropped from the top before fitting. Valid range is 0 to 49.")> _
    Public Property CropTopPercent As Integer

    ''' <summary>
    ''' As percentages of the source width, CropLeftPercent 10 and CropRightPercent 25 on a
    ''' 200-pixel image take 20 and 50 pixels, leaving 130.
    ''' </summary>
    <Category("Crop percent")> _
    <DefaultValue(0)> _
    <Description("Percentage cropped from the right side before fitting. Valid range is 0 to 49.")> _
    Public Property CropRightPercent As Integer

    ''' <summary>
    ''' Like the other crop sides, this accepts any Integer, so the 0 to 49 limit is not enforced in
    ''' this class.
    ''' </summary>
    <Category("Crop percent")> _
    <DefaultValue(0)> _
    <Description("Percentage cropped from the bottom before fitting. Valid range is 0 to 49.")> _
    Public Property CropBottomPercent As Integer

End Class
End Namespace
