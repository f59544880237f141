' Holds a listing record for a template: its id and codes, two name fields, printer mode, size in
' millimetres and resolution. String fields start empty rather than Nothing, printer mode defaults
' to WindowsBitmap, and UpdatedAt may have no value.
Namespace Models
Public Class TemplateSummary
    Public Sub New()
        CompanyCode = ""
        TemplateCode = ""
        TemplateNameEn = ""
        TemplateNameAr = ""
        PrinterMode = PrinterMode.WindowsBitmap
    End Sub

    Public Property TemplateId As Integer
    Public Property CompanyCode As String
    Public Property TemplateCode As String
    Public Property TemplateNameEn As String
    Public Property TemplateNameAr As String
    Public Property PrinterMode As PrinterMode
    Public Property WidthMm As Decimal
    Public Property HeightMm As Decimal
    Public Property Dpi As Integer
    Public Property UpdatedAt As Nullable(Of DateTime)
End Class
End Namespace
