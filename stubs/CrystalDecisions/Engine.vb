' Stand-in for CrystalDecisions.CrystalReports.Engine (Crystal Reports runtime). There is no
' report engine here: a report keeps what it is given (file name, data source, parameters,
' log-on info), shows it as plain text lines (name, parameters, data rows), prints those lines
' through System.Drawing.Printing and exports them as a one-font PDF.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>A List that can also be read by name; a name it lacks is added.</summary>
    Public Class NamedList(Of T As {INamed, New})
        Inherits List(Of T)

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim found As T = Me.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then
                    found = New T()
                    found.Name = name
                    Add(found)
                End If
                Return found
            End Get
        End Property
    End Class

    Public Interface INamed
        Property Name As String
    End Interface

    Public Class Section
        Implements INamed
        Public Property Name As String Implements INamed.Name
    End Class

    Public Class Sections
        Inherits NamedList(Of Section)
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections()
    End Class

    Public Class ParameterFieldDefinition
        Implements INamed, IParameterField
        Public Property Name As String Implements INamed.Name, IParameterField.Name
        Public ReadOnly Property ParameterFieldName As String
            Get
                Return Name
            End Get
        End Property
        Public Property CurrentValue As Object
    End Class

    Public Class ParameterFieldDefinitions
        Inherits NamedList(Of ParameterFieldDefinition)
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New ParameterFieldDefinitions()
    End Class

    Public Class Table
        Implements INamed
        Public Property Name As String Implements INamed.Name
        Public Property Location As String
        Public ReadOnly Property LogOnInfo As New TableLogOnInfo()
        Public Property Data As Object

        Public Sub SetDataSource(val As Object)
            Data = val
        End Sub

        Public Sub ApplyLogOnInfo(info As TableLogOnInfo)
            LogOnInfo.ConnectionInfo = info.ConnectionInfo
        End Sub
    End Class

    Public Class Tables
        Inherits NamedList(Of Table)
    End Class

    Public Class Database
        Public ReadOnly Property Tables As New Tables()
    End Class

    Public Class Subreports
        Inherits NamedList(Of ReportDocument)
    End Class

    Public Class PrintOptions
        Public Property PrinterName As String = ""
        Public Property PaperOrientation As PaperOrientation
        Public Property DissociatePageSizeAndPrinterPaperSize As Boolean
        Public Property PrinterSettings As PrinterSettings
        Public Property PageSettings As PageSettings

        Public Sub CopyFrom(printer As PrinterSettings, page As PageSettings)
            PrinterSettings = printer
            PageSettings = page
            If printer IsNot Nothing Then PrinterName = printer.PrinterName
        End Sub

        Public Sub CopyTo(printer As PrinterSettings, page As PageSettings)
            If printer IsNot Nothing AndAlso PrinterName <> "" Then printer.PrinterName = PrinterName
            If page IsNot Nothing AndAlso PageSettings IsNot Nothing Then
                page.PaperSize = PageSettings.PaperSize
                page.Margins = PageSettings.Margins
            End If
        End Sub
    End Class

    Public Class ReportDocument
        Inherits Component
        Implements INamed

        Private _name As String

        Public ReadOnly Property ReportDefinition As New ReportDefinition()
        Public ReadOnly Property DataDefinition As New DataDefinition()
        Public ReadOnly Property Database As New Database()
        Public ReadOnly Property Subreports As New Subreports()
        Public ReadOnly Property PrintOptions As New PrintOptions()
        Public ReadOnly Property DataSourceConnections As New List(Of ConnectionInfo)()
        Public Property FileName As String = ""
        Public Property IsLoaded As Boolean

        ''' <summary>The name it was given, else the loaded file's name, else the class name.</summary>
        Public Property Name As String Implements INamed.Name
            Get
                If Not String.IsNullOrEmpty(_name) Then Return _name
                If Not String.IsNullOrEmpty(FileName) Then Return Path.GetFileNameWithoutExtension(FileName)
                Return If(Me.GetType() Is GetType(ReportDocument), "", Me.GetType().Name)
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        ''' <summary>Keeps the file name; the layout in it is not read.</summary>
        Public Overridable Sub Load(filename As String, Optional openMethod As OpenReportMethod = OpenReportMethod.OpenReportByDefault)
            ' Only the name is kept, so even a missing file loads here, whereas Crystal Reports
            ' throws when it cannot open the report file.
            Me.FileName = filename
            IsLoaded = True
        End Sub

        ''' <summary>A DataSet fills one table per DataTable; anything else is the first table's data.</summary>
        Public Sub SetDataSource(dataSource As Object)
            If TypeOf dataSource Is DataSet Then
                For Each dt As DataTable In DirectCast(dataSource, DataSet).Tables
                    Database.Tables(dt.TableName).SetDataSource(dt)
                Next
            ElseIf TypeOf dataSource Is DataTable Then
                Database.Tables(DirectCast(dataSource, DataTable).TableName).SetDataSource(dataSource)
            ElseIf Database.Tables.Count > 0 Then
                Database.Tables(0).SetDataSource(dataSource)
            Else
                Database.Tables("Table").SetDataSource(dataSource)
            End If
        End Sub

        Public Sub SetParameterValue(name As String, val As Object)
            DataDefinition.ParameterFields(name).CurrentValue = val
        End Sub

        Public Sub SetParameterValue(name As String, val As Object, subreport As String)
            Subreports(subreport).SetParameterValue(name, val)
        End Sub

        Public Sub SetParameterValue(index As Integer, val As Object)
            Dim fields = DataDefinition.ParameterFields
            While fields.Count <= index
                fields.Add(New ParameterFieldDefinition() With {.Name = "Parameter" & fields.Count})
            End While
            fields(index).CurrentValue = val
        End Sub

        Public ReadOnly Property ParameterFields As List(Of ParameterField)
            Get
                Return DataDefinition.ParameterFields.Select(Function(p) New ParameterField() With {.Name = p.Name}).ToList()
            End Get
        End Property

        Public Sub SetDatabaseLogon(user As String, password As String)
            For Each t As Table In Database.Tables
                t.LogOnInfo.ConnectionInfo.UserID = user
                t.LogOnInfo.ConnectionInfo.Password = password
            Next
        End Sub

        ''' <summary>Nothing is cached, so there is nothing to read again.</summary>
        Public Sub Refresh()
        End Sub

        Public Sub Close()
            Database.Tables.Clear()
            Subreports.Clear()
            IsLoaded = False
        End Sub

        ''' <summary>The report as text lines: its name, its parameters, then each table's rows.</summary>
        Public Function ToLines() As List(Of String)
            Dim lines As New List(Of String) From {Name}
            For Each p As ParameterFieldDefinition In DataDefinition.ParameterFields
                lines.Add(p.Name & " = " & Convert.ToString(p.CurrentValue))
            Next
            For Each t As Table In Database.Tables
                AddRows(lines, t.Name, t.Data)
            Next
            For Each s As ReportDocument In Subreports
                lines.AddRange(s.ToLines().Select(Function(l) "  " & l))
            Next
            Return lines
        End Function

        Private Shared Sub AddRows(lines As List(Of String), tableName As String, data As Object)
            lines.Add("[" & tableName & "]")
            Dim dt As DataTable = If(TypeOf data Is DataView, DirectCast(data, DataView).ToTable(), TryCast(data, DataTable))
            If dt IsNot Nothing Then
                lines.Add(String.Join(" | ", dt.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                For Each r As DataRow In dt.Rows
                    lines.Add(String.Join(" | ", r.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            ElseIf TypeOf data Is IEnumerable AndAlso Not TypeOf data Is String Then
                For Each item In DirectCast(data, IEnumerable)
                    lines.Add(Convert.ToString(item))
                Next
            End If
        End Sub

        Public Sub PrintToPrinter(nCopies As Integer, collated As Boolean, startPageN As Integer, endPageN As Integer)
            ' startPageN and endPageN are ignored here, so every page prints, whereas Crystal
            ' Reports prints only the requested page range.
            Dim printer As New PrinterSettings() With {.Copies = CShort(Math.Max(1, nCopies)), .Collate = collated}
            If PrintOptions.PrinterName <> "" Then printer.PrinterName = PrintOptions.PrinterName
            PrintToPrinter(printer, If(PrintOptions.PageSettings, New PageSettings(printer)), False)
        End Sub

        ''' <summary>Prints the text lines; with no printer installed there is nowhere to print.</summary>
        Public Sub PrintToPrinter(printerSettings As PrinterSettings, pageSettings As PageSettings, reformatReport As Boolean)
            If PrinterSettings.InstalledPrinters.Count = 0 Then Return
            Dim lines = ToLines()
            Dim nextLine As Integer = 0
            Using doc As New PrintDocument()
                doc.DocumentName = Name
                If printerSettings IsNot Nothing Then doc.PrinterSettings = printerSettings
                If pageSettings IsNot Nothing Then doc.DefaultPageSettings = pageSettings
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Using font As New Font(FontFamily.GenericMonospace, 8)
                            Dim y As Single = e.MarginBounds.Top
                            While nextLine < lines.Count AndAlso y + font.Height <= e.MarginBounds.Bottom
                                e.Graphics.DrawString(lines(nextLine), font, Brushes.Black, e.MarginBounds.Left, y)
                                y += font.Height
                                nextLine += 1
                            End While
                        End Using
                        e.HasMorePages = nextLine < lines.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        ''' <summary>The text lines as a PDF of Courier pages; characters outside Latin-1 become '?'.</summary>
        Public Function ExportToStream(formatType As ExportFormatType) As Stream
            ' formatType is ignored, so every export is this text PDF, whereas Crystal Reports
            ' exports in the format requested (such as Excel, Word or PDF).
            Dim pdf = TextPdf.Build(ToLines(), "BT /F1 9 Tf 11 TL 36 806 Td")
            Dim ms As New MemoryStream()
            ms.Write(pdf, 0, pdf.Length)
            ms.Position = 0
            Return ms
        End Function
    End Class

    ''' <summary>Base of the program's typed report classes, which name their embedded layout.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class

End Namespace
