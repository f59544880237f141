' Contract that turns a label template plus its data into a rendered bitmap.
Imports System.Drawing
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models

Namespace Rendering
    Public Interface ILabelRenderer
        Function Render(template As LabelTemplate, data As LabelData) As Bitmap
    End Interface
End Namespace
