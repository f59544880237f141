' Builds tax header and detail tables in memory and checks that TaxDataLoader.BuildHeaders sums
' each header's detail rates and joins its tax names and percentages. A second test routes
' EventLog to a temporary file store and checks that GreenTechEvent.Message writes one entry with
' the given type and a message prefixed with the caller's type name.
Imports System.IO
Imports GreenTechEventViewer
Imports GreenTechTaxManager
Imports Xunit

Public Class TaxAndEventTests
    <Fact>
    Public Sub Header_rate_is_the_sum_of_its_lines()
        Dim headers As New DataTable()
        headers.Columns.Add("id", GetType(Integer))
        headers.Columns.Add("en_name")
        headers.Columns.Add("ar_name")
        headers.Columns.Add("vatCategory")
        headers.Columns.Add("vatIncludePrice", GetType(Integer))
        headers.Rows.Add(1, "Standard", "قياسي", "S", 0)
        ' The second header has no detail rows and a DBNull vatIncludePrice, and must still load.
        headers.Rows.Add(2, "Exempt", "معفى", "E", DBNull.Value)
        Dim details As New DataTable()
        details.Columns.Add("sys_tax_header_id", GetType(Integer))
        details.Columns.Add("en_name")
        details.Columns.Add("tax_perc", GetType(Decimal))
        ' Both details belong to header 1: 15.5 + 5 = 20.5, with names and rates joined by commas
        ' in row order.
        details.Rows.Add(1, "VAT", 15.5D)
        details.Rows.Add(1, "Excise", 5D)

        Dim list = TaxDataLoader.BuildHeaders(headers, details)

        Assert.Equal(20.5D, list(0).TaxPercentage)
        Assert.Equal("VAT,Excise", list(0).TaxList)
        Assert.Equal("15.5,5", list(0).TaxValues)
        ' With no detail rows the rate is 0 and the lists are empty, and the DBNull
        ' vatIncludePrice reads as 0.
        Assert.Equal(0D, list(1).TaxPercentage)
        Assert.Equal("", list(1).TaxList)
        Assert.Equal(0, list(1).VatIncludePrice)
    End Sub

    <Fact>
    Public Sub Message_writes_an_event_log_entry()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "gt-eventlog-" & Guid.NewGuid().ToString("N"))
        ' Under Mono this variable makes EventLog use a local file store in the given folder, so
        ' the entry can be read back without the system log. It is cleared in Finally.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & folder)
        Try
            ' A Guid in the text lets exactly one entry match, which Assert.Single then requires.
            Dim text As String = "stock check " & Guid.NewGuid().ToString("N")
            GreenTechEvent.Message(text, EventLogEntryType.Warning, GetType(TaxAndEventTests))
            Dim found = New EventLog("Application").Entries.Cast(Of EventLogEntry)().
                Where(Function(e) e.Message.Contains(text)).ToList()
            Assert.Single(found)
            Assert.Equal(EventLogEntryType.Warning, found(0).EntryType)
            ' The entry's message begins with the full name of the type passed in, followed by ":
            ' ".
            Assert.StartsWith(GetType(TaxAndEventTests).FullName & ": ", found(0).Message)
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
    End Sub
End Class
