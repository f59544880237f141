' Loads label template summaries and single templates for a company from SQL Server. Each call
' builds its own TemplateRepository over a new ConnectionFactory made from the given connection
' string, so no state is kept between calls.
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Data.SqlServer

Namespace Services
Public Class TemplateSelectionService
    Public Function LoadSummaries(connectionString As String, companyCode As String) As List(Of TemplateSummary)
        Dim repo As New TemplateRepository(New ConnectionFactory(connectionString), Nothing)
        Return repo.GetAllSummaries(companyCode)
    End Function

    Public Function LoadTemplate(connectionString As String, companyCode As String, templateCode As String) As LabelTemplate
        Dim repo As New TemplateRepository(New ConnectionFactory(connectionString), Nothing)
        Return repo.GetByCode(companyCode, templateCode)
    End Function
End Class
End Namespace
