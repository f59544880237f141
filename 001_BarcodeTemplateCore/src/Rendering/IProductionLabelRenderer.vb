Imports System.Drawing
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models

Namespace Rendering

    ' ═══════════════════════════════════════════════════════════════════════════
    ' IProductionLabelRenderer — offset-aware rendering seam.
    '
    '   PURPOSE:
    '     Defines the rendering contract for BarcodeTemplate.Core.
    '     Takes a LabelTemplate (element definitions + calibration) and a LabelData
    '     bag (runtime values) and returns a printer-ready Bitmap.
    '
    '   CONTRACT:
    '     - Returns NEW Bitmap; caller owns and disposes it.
    '     - Template NOT modified.
    '     - LabelData NOT modified.
    '     - Same inputs always produce same output (deterministic).
    '
    '   DPI / SCALING:
    '     Caller passes LabelRenderSettings matching the physical printer.
    '     Interface does not handle viewport/thumbnail scaling — that is caller's concern.
    ' ═══════════════════════════════════════════════════════════════════════════
    Public Interface IProductionLabelRenderer

        ''' <summary>
        ''' Renders a LabelTemplate with runtime data to a print-ready Bitmap.
        ''' </summary>
        ''' <param name="template">The authored label template. All element definitions and calibration offsets are read from here.</param>
        ''' <param name="data">Runtime values for the template's elements.</param>
        ''' <param name="settings">Output settings for the rendered bitmap.</param>
        ''' <returns>A new Bitmap. Caller must Dispose when done.</returns>
        Function Render(template As LabelTemplate, data As LabelData, settings As LabelRenderSettings) As Bitmap

    End Interface

End Namespace
