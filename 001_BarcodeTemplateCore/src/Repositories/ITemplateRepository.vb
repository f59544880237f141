Imports BarcodeTemplate.Core.Models

Namespace Repositories

    ' ═══════════════════════════════════════════════════════════════════════════
    ' ITemplateRepository — persistence seam for label templates.
    '
    '   NOT IN SCOPE:
    '     Indexing, search, caching, querying beyond Get/Save/Delete/GetAll.
    ' ═══════════════════════════════════════════════════════════════════════════
    Public Interface ITemplateRepository

        ''' <summary>
        ''' Returns lightweight summaries for all templates under <paramref name="companyCode"/>.
        ''' </summary>
        Function GetAllSummaries(companyCode As String) As List(Of TemplateSummary)

        ''' <summary>
        ''' Loads a single template by its composite key.
        ''' </summary>
        Function GetByCode(companyCode As String, templateCode As String) As LabelTemplate

        ''' <summary>
        ''' Persists <paramref name="template"/> under the given company.
        ''' </summary>
        Sub Save(companyCode As String, template As LabelTemplate, printerMode As PrinterMode)

        ''' <summary>
        ''' Removes the template identified by the composite key.
        ''' </summary>
        Sub Delete(companyCode As String, templateCode As String)

    End Interface

End Namespace
