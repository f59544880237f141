''' <summary>
''' Page options handed to wkhtmltopdf. A blank PageSize with PageWidth (and PageHeight) set gives a
''' custom page, e.g. an 80mm receipt roll. Margins take units, e.g. "3mm".
''' </summary>
Public Class WkhtmlSettings
    Public Property PageSize As String = "A4"
    Public Property PageWidth As String
    Public Property PageHeight As String
    Public Property Orientation As String = "Portrait"
    Public Property MarginTop As String
    Public Property MarginRight As String
    Public Property MarginBottom As String
    Public Property MarginLeft As String
    Public Property DisableSmartShrinking As Boolean
    Public Property PrintMediaType As Boolean
    Public Property MinimumFontSize As Integer

    ''' <summary>
    ''' The wkhtmltopdf options for these settings, before the input and output files.
    ''' </summary>
    Friend Function ToArguments() As String
        Dim args As New List(Of String) From {"--quiet", "--encoding utf-8"}
        If Not String.IsNullOrWhiteSpace(PageSize) Then
            args.Add("--page-size " & PageSize.Trim())
        Else
            If Not String.IsNullOrWhiteSpace(PageWidth) Then args.Add("--page-width " & PageWidth.Trim())
            If Not String.IsNullOrWhiteSpace(PageHeight) Then args.Add("--page-height " & PageHeight.Trim())
        End If
        If Not String.IsNullOrWhiteSpace(Orientation) Then args.Add("--orientation " & Orientation.Trim())
        If Not String.IsNullOrWhiteSpace(MarginTop) Then args.Add("--margin-top " & MarginTop.Trim())
        If Not String.IsNullOrWhiteSpace(MarginRight) Then args.Add("--margin-right " & MarginRight.Trim())
        If Not String.IsNullOrWhiteSpace(MarginBottom) Then args.Add("--margin-bottom " & MarginBottom.Trim())
        If Not String.IsNullOrWhiteSpace(MarginLeft) Then args.Add("--margin-left " & MarginLeft.Trim())
        If DisableSmartShrinking Then args.Add("--disable-smart-shrinking")
        If PrintMediaType Then args.Add("--print-media-type")
        If MinimumFontSize > 0 Then args.Add("--minimum-font-size " & MinimumFontSize.ToString())
        Return String.Join(" ", args)
    End Function
End Class
