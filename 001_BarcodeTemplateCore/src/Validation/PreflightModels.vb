' Holds the data types used by template preflight checks: the sample inputs to render, the
' individual findings, and the report that gathers them. PreflightSample converts to and from
' LabelData, so a sample can feed rendering and the designer's current data can become a sample.
' PreflightReport collects PreflightIssue entries through AddIssue and works out its counts and
' pass state from that list on each read, so they follow the current contents of Issues.
Imports System.Globalization
Imports System.Text
Imports BarcodeTemplate.Core.Data

Namespace Validation

    ''' <summary>
    ''' One finding from a preflight run; the string defaults keep ToString and CSV output free of
    ''' null checks unless a caller sets a property to Nothing.
    ''' </summary>
    Public Class PreflightIssue

        Public Property Severity As PreflightIssueSeverity = PreflightIssueSeverity.Info
        Public Property Category As String = "General"
        Public Property SampleName As String = ""
        Public Property ElementName As String = ""
        Public Property Message As String = ""

        Public Overrides Function ToString() As String
            ' Severity always leads and blank fields are dropped rather than left as empty
            ' segments, so a Warning with Category Layout, no sample or element, and Message Too
            ' long becomes Warning - Layout - Too long.
            Dim parts As New List(Of String)()
            parts.Add(Severity.ToString())

            If Not String.IsNullOrWhiteSpace(Category) Then parts.Add(Category)
            If Not String.IsNullOrWhiteSpace(SampleName) Then parts.Add("Sample: " & SampleName)
            If Not String.IsNullOrWhiteSpace(ElementName) Then parts.Add("Element: " & ElementName)
            If Not String.IsNullOrWhiteSpace(Message) Then parts.Add(Message)

            Return String.Join(" - ", parts.ToArray())
        End Function

    End Class

    ''' <summary>
    ''' A named set of label input values for rendering during preflight; the defaults form a usable
    ''' ordinary retail sample.
    ''' </summary>
    Public Class PreflightSample

        Public Property Name As String = "Sample"
        Public Property Barcode As String = "123456789012"
        Public Property ItemCode As String = "ITEM001"
        Public Property ProductName As String = "Sample Product"
        Public Property ProductNameAr As String = ""
        Public Property Price As Decimal = 1.5D
        Public Property Currency As String = "BD"
        Public Property Quantity As Decimal = 1D
        Public Property Notes As String = ""

        ''' <summary>
        ''' Null text properties become empty strings so LabelData receives no Nothing text values;
        ''' Name and Notes have no LabelData property, so they travel in the Extra map under the
        ''' keys SampleName and Notes.
        ''' </summary>
        Public Function ToLabelData() As LabelData
            Dim data = New LabelData() With {
                .Barcode = If(Barcode, ""),
                .ItemCode = If(ItemCode, ""),
                .ProductName = If(ProductName, ""),
                .ProductNameAr = If(ProductNameAr, ""),
                .Price = Price,
                .Currency = If(Currency, ""),
                .Quantity = Quantity
            }

            data.Extra("SampleName") = If(Name, "")
            data.Extra("Notes") = If(Notes, "")

            Return data
        End Function

        ''' <summary>
        ''' Reverse of ToLabelData for the designer's live data; Extra is not read, so Notes keeps
        ''' its empty default and the name comes only from the parameter, falling back to a fixed
        ''' label when blank. A Nothing data argument yields Nothing rather than a sample.
        ''' </summary>
        Public Shared Function FromLabelData(name As String, data As LabelData) As PreflightSample
            If data Is Nothing Then Return Nothing

            Return New PreflightSample() With {
                .Name = If(String.IsNullOrWhiteSpace(name), "Current designer sample", name),
                .Barcode = If(data.Barcode, ""),
                .ItemCode = If(data.ItemCode, ""),
                .ProductName = If(data.ProductName, ""),
                .ProductNameAr = If(data.ProductNameAr, ""),
                .Price = data.Price,
                .Currency = If(data.Currency, ""),
                .Quantity = data.Quantity
            }
        End Function

        ''' <summary>
        ''' Builds a fresh list on each call, so callers may edit it; the entries cover an ordinary
        ''' item, a long name, non-Latin name and currency text, 13- and 12-digit numeric codes, a
        ''' URL payload, and zero and large prices with three decimals.
        ''' </summary>
        Public Shared Function CreateDefaultSamples() As List(Of PreflightSample)
            Return New List(Of PreflightSample) From {
                New PreflightSample() With {
                    .Name = "Retail normal",
                    .Barcode = "123456789012",
                    .ItemCode = "ITEM001",
                    .ProductName = "Sample Product 500g",
                    .Price = 1.5D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "Long product name",
                    .Barcode = "123456789012",
                    .ItemCode = "LONG001",
                    .ProductName = "Premium Imported Extra Long Product Name 500g Family Pack",
                    .Price = 12.345D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "Arabic product name",
                    .Barcode = "123456789012",
                    .ItemCode = "AR001",
                    .ProductName = ChrW(1605) & ChrW(1606) & ChrW(1578) & ChrW(1580) & ChrW(32) & ChrW(1578) & ChrW(1580) & ChrW(1585) & ChrW(1610) & ChrW(1576) & ChrW(1610) & ChrW(32) & ChrW(1591) & ChrW(1608) & ChrW(1610) & ChrW(1604) & ChrW(32) & ChrW(1575) & ChrW(1604) & ChrW(1581) & ChrW(1580) & ChrW(1605),
                    .ProductNameAr = ChrW(1605) & ChrW(1606) & ChrW(1578) & ChrW(1580) & ChrW(32) & ChrW(1578) & ChrW(1580) & ChrW(1585) & ChrW(1610) & ChrW(1576) & ChrW(1610) & ChrW(32) & ChrW(1591) & ChrW(1608) & ChrW(1610) & ChrW(1604) & ChrW(32) & ChrW(1575) & ChrW(1604) & ChrW(1581) & ChrW(1580) & ChrW(1605),
                    .Price = 1.5D,
                    .Currency = ChrW(1583) & ".ب",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "EAN-13 scanner",
                    .Barcode = "6291041500213",
                    .ItemCode = "EAN001",
                    .ProductName = "EAN Scanner Test Item",
                    .Price = 0.95D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "UPC-A scanner",
                    .Barcode = "036000291452",
                    .ItemCode = "UPC001",
                    .ProductName = "UPC Scanner Test Item",
                    .Price = 2.25D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "QR URL",
                    .Barcode = "https://example.com/item/123456789012",
                    .ItemCode = "QR001",
                    .ProductName = "QR Link Item",
                    .Price = 3.25D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "Zero price",
                    .Barcode = "000000000000",
                    .ItemCode = "ZERO001",
                    .ProductName = "Zero Price Test",
                    .Price = 0D,
                    .Currency = "BD",
                    .Quantity = 1D
                },
                New PreflightSample() With {
                    .Name = "High price",
                    .Barcode = "987654321098",
                    .ItemCode = "HIGH001",
                    .ProductName = "High Price Test",
                    .Price = 9999.999D,
                    .Currency = "BD",
                    .Quantity = 1D
                }
            }
        End Function

    End Class

    ''' <summary>
    ''' Result of a preflight run; RenderedSamples and FailedSamples are set by the caller, while
    ''' the severity counts and Passed are computed from Issues.
    ''' </summary>
    Public Class PreflightReport

        ''' <summary>
        ''' Both timestamps default to construction time, so a caller that never sets them reports a
        ''' zero-length run.
        ''' </summary>
        Public Property StartedAt As DateTime = Date.Now
        Public Property FinishedAt As DateTime = Date.Now
        Public Property TemplateCode As String = ""
        Public Property RenderedSamples As Integer
        Public Property FailedSamples As Integer
        Public Property Issues As New List(Of PreflightIssue)()

        Public ReadOnly Property ErrorCount As Integer
            Get
                Return CountBySeverity(PreflightIssueSeverity.Error)
            End Get
        End Property

        Public ReadOnly Property WarningCount As Integer
            Get
                Return CountBySeverity(PreflightIssueSeverity.Warning)
            End Get
        End Property

        Public ReadOnly Property InfoCount As Integer
            Get
                Return CountBySeverity(PreflightIssueSeverity.Info)
            End Get
        End Property

        ''' <summary>
        ''' Only Error issues fail a run; any number of warnings or info items still passes, and an
        ''' empty report passes.
        ''' </summary>
        Public ReadOnly Property Passed As Boolean
            Get
                Return ErrorCount = 0
            End Get
        End Property

        ''' <summary>
        ''' A linear scan on every call; Nothing entries in Issues are skipped rather than counted.
        ''' </summary>
        Private Function CountBySeverity(severity As PreflightIssueSeverity) As Integer
            Dim count As Integer = 0

            For Each issue In Issues
                If issue IsNot Nothing AndAlso issue.Severity = severity Then
                    count += 1
                End If
            Next

            Return count
        End Function

        Public Sub AddIssue(severity As PreflightIssueSeverity, category As String, sampleName As String, elementName As String, message As String)
            ' Blank messages are silently dropped, so they never affect the counts or Passed; a
            ' null category, sample or element becomes an empty string.
            If String.IsNullOrWhiteSpace(message) Then Return

            Issues.Add(New PreflightIssue() With {
                .Severity = severity,
                .Category = If(category, ""),
                .SampleName = If(sampleName, ""),
                .ElementName = If(elementName, ""),
                .Message = message
            })
        End Sub

        Public Function SummaryText() As String
            ' Numbers use the current culture; for example 1 error, 2 warnings, 0 info, 8 rendered
            ' and 0 failed gives FAIL: 1 error(s), 2 warning(s), 0 info item(s), 8 rendered
            ' sample(s), 0 failed sample(s).
            Return String.Format(CultureInfo.CurrentCulture,
                "{0}: {1} error(s), {2} warning(s), {3} info item(s), {4} rendered sample(s), {5} failed sample(s).",
                If(Passed, "PASS", "FAIL"),
                ErrorCount,
                WarningCount,
                InfoCount,
                RenderedSamples,
                FailedSamples)
        End Function

        Public Function ToCsv() As String
            Dim sb As New StringBuilder()
            ' The header order must match the five fields appended per issue below; Nothing
            ' entries are skipped so they leave no blank row.
            sb.AppendLine("Severity,Category,SampleName,ElementName,Message")

            For Each issue In Issues
                If issue Is Nothing Then Continue For

                sb.Append(EscapeCsv(issue.Severity.ToString())).Append(",")
                sb.Append(EscapeCsv(issue.Category)).Append(",")
                sb.Append(EscapeCsv(issue.SampleName)).Append(",")
                sb.Append(EscapeCsv(issue.ElementName)).Append(",")
                sb.AppendLine(EscapeCsv(issue.Message))
            Next

            Return sb.ToString()
        End Function

        Private Shared Function EscapeCsv(value As String) As String
            If value Is Nothing Then value = ""

            Dim quote As String = ChrW(34)
            ' Quoting is needed only for characters that would break a CSV field: a comma, a
            ' double quote, or a line break.
            Dim needsQuote As Boolean = value.Contains(",") OrElse value.Contains(quote) OrElse value.Contains(vbCr) OrElse value.Contains(vbLf)

            ' Embedded quotes are doubled before wrapping, so a"b becomes a""b and then "a""b",
            ' while x,y becomes "x,y" and plain text comes back unchanged; a null value becomes an
            ' empty field.
            value = value.Replace(quote, quote & quote)

            If needsQuote Then
                value = quote & value & quote
            End If

            Return value
        End Function

    End Class

End Namespace
