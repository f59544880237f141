' Checks one barcode element against label data. The element's value expression is resolved
' through TemplateVariableResolver, and the resolved text is passed to the barcode library's
' validator with a symbology chosen from the element and value. Errors and warnings are gathered
' into a ValidationResult.
Imports BarcodeGenerator
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models

Namespace Validation
    Public Class BarcodeValidator
        Public Function Validate(element As BarcodeElement, data As LabelData) As ValidationResult
            Dim result As New ValidationResult()
            If element Is Nothing Then result.AddError("Barcode element is required.") : Return result
            Dim resolver As New TemplateVariableResolver()
            Dim value = resolver.Resolve(element.ValueExpression, data)
            If String.IsNullOrWhiteSpace(value) Then result.AddError("Barcode value is empty.") : Return result
            ' ThrowOnError is off, so a bad value comes back as an unsuccessful response rather
            ' than an exception.
            Dim options As New BarcodeOptions() With {
    .ValidateInput = True,
    .AutoCheckDigit = element.AutoCheckDigit,
    .ShowText = element.ShowText,
    .VisualStyle = element.VisualStyle,
    .ThrowOnError = False
}

            Dim response = BarcodeGenerator.BarcodeGenerator.Validate(value, BarcodeSymbologyResolver.Resolve(element, value), options)
            If Not response.Success Then result.AddError(response.ErrorInfo.ToString())
            For Each w In response.Warnings : result.AddWarning(w) : Next

            Return result
        End Function
    End Class
End Namespace
