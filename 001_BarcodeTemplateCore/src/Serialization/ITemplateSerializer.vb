Imports BarcodeTemplate.Core.Models

Namespace Serialization

    ' ═══════════════════════════════════════════════════════════════════════════
    ' ITemplateSerializer — serialization seam for LabelTemplate.
    '
    '   PURPOSE:
    '     Decouples persistence format from domain model. Callers depend on
    '     ITemplateSerializer; format changes do not propagate to callers.
    ' ═══════════════════════════════════════════════════════════════════════════
    Public Interface ITemplateSerializer

        ''' <summary>
        ''' Converts a LabelTemplate to its string representation.
        ''' Output must round-trip through Deserialize without data loss.
        ''' </summary>
        Function Serialize(template As LabelTemplate) As String

        ''' <summary>
        ''' Reconstructs a LabelTemplate from its string representation.
        ''' Input must be a valid output of Serialize.
        ''' </summary>
        Function Deserialize(xml As String) As LabelTemplate

    End Interface

End Namespace
