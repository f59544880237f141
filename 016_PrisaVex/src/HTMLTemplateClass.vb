Imports LanriDex
''' <summary>
''' The built-in HTML receipt templates. CreateTemplates adds those missing from
''' TemplateRepository (matched by name and language) and leaves stored ones as they are.
''' </summary>
Public NotInheritable Class HTMLTemplateClass
    Private Sub New()
    End Sub

    Public Const ReceiptTemplateName As String = "Receipt"

    ''' <summary>A plain receipt over BillMasterModel, in HtmlTemplateEngine2's syntax.</summary>
    Public Const ReceiptTemplate As String =
"<html><head><meta charset=""utf-8""><meta name=""pdf-paper"" content=""Roll"">
<style>body{font-family:Tahoma;font-size:12px;width:72mm} table{width:100%;border-collapse:collapse} td.n{text-align:right}</style></head>
<body>
<div>Bill [[ Bill.BillNo ]] - [[ Bill.SalesDate ]]</div>
<div>[[ Customer.Name ]] [[ Customer.Mobile ]]</div>
<table>
<!--#each TranList as t--><tr><td>[[ t.ItemEnName ]]</td><td class=""n"">[[ t.Qty ]]</td><td class=""n"">[[ t.UnitPrice ]]</td><td class=""n"">[[ t.NetPrice ]]</td></tr><!--#end each TranList-->
</table>
<table>
<tr><td>Discount</td><td class=""n"">[[ Bill.DiscAmt ]]</td></tr>
<tr><td>VAT</td><td class=""n"">[[ Bill.VatAmt ]]</td></tr>
<tr><td>Total</td><td class=""n"">[[ Bill.NetAmt ]]</td></tr>
</table>
</body></html>"

    ''' <summary>True when every built-in template is stored; the first one stored becomes main when none is.</summary>
    Public Shared Function CreateTemplates() As Boolean
        Dim templates = TemplateRepository.ListAll()
        If Not templates.Exists(Function(t) t.TemplateName = ReceiptTemplateName AndAlso t.LangCode = "en") Then
            Return TemplateRepository.Save(Nothing, ReceiptTemplateName, "en", Not templates.Exists(Function(t) t.IsMain), ReceiptTemplate) > 0
        End If
        Return True
    End Function
End Class
