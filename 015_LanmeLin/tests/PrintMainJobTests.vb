' Tests the label printing form and its services with no database. Each test creates FrmPrintMain,
' reaches its private methods and fields by reflection through CallPrivate and SetPrivate, and
' checks its controls, the LabelData it builds, exported ZPL, saved preference files and bulk file
' import. DisplayFixture is shared by the whole class through IClassFixture and starts an Xvfb
' server only under Mono with no display set. Each test instance points the configuration folder
' variables at its own new temporary folder, creates it in the constructor and deletes it in
' Dispose, so saved files from one test do not leak into another.
Imports System.IO
Imports System.Reflection
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Samples
Imports LanmeLin.Forms
Imports LanmeLin.Models
Imports LanmeLin.Services

' The main form needs an X display: when none is set, a private Xvfb runs while the tests do.
Public Class DisplayFixture
    Implements IDisposable

    ''' <summary>
    ''' Stays Nothing when a display already exists or the runtime is not Mono; Dispose checks for
    ''' that before killing.
    ''' </summary>
    Private ReadOnly _xvfb As Process

    Public Sub New()
        ' Returns early when DISPLAY is set or the Mono.Runtime type cannot be found, so only Mono
        ' without a display starts a server.
        If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
        ' Mod binds tighter than +, so the display number is 200 plus (process id Mod 500),
        ' between 200 and 699; for example, process id 1234 gives 234 and display ":434".
        Dim display = ":" & (200 + Process.GetCurrentProcess().Id Mod 500).ToString()
        ' Xvfb is started directly rather than through the shell, with one 1600x1000 screen at
        ' 24-bit depth.
        _xvfb = Process.Start(New ProcessStartInfo("Xvfb", display & " -screen 0 1600x1000x24") With {.UseShellExecute = False})
        ' A fixed wait gives the server time to accept connections before DISPLAY points at it and
        ' forms are created.
        Threading.Thread.Sleep(1500)
        Environment.SetEnvironmentVariable("DISPLAY", display)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills only a server this fixture started and that is still running.
        If _xvfb IsNot Nothing AndAlso Not _xvfb.HasExited Then _xvfb.Kill()
    End Sub
End Class

' Jobs of the label printing screen that need no database, run through FrmPrintMain's own members.
Public Class PrintMainJobTests
    Implements IClassFixture(Of DisplayFixture), IDisposable

    ''' <summary>
    ''' Format "N" gives 32 hex digits with no dashes, so each test instance gets a distinct folder
    ''' name.
    ''' </summary>
    Private ReadOnly _home As String = Path.Combine(Path.GetTempPath(), "lanmelin-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Preference files go under a private folder for each test.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _home)
        ' Both variables are set, so the preference folder lands under _home whichever one the
        ' form's path lookup reads.
        Environment.SetEnvironmentVariable("APPDATA", _home)
        ' Created up front so the recursive delete in Dispose finds it even when a test writes
        ' nothing.
        Directory.CreateDirectory(_home)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the preference, label and bulk files written under _home.
        Directory.Delete(_home, True)
    End Sub

    Private Shared Function CallPrivate(form As FrmPrintMain, name As String, ParamArray args As Object()) As Object
        ' GetMethod returns Nothing for an unknown name, so renaming a method in FrmPrintMain
        ' surfaces here as a NullReferenceException. An exception thrown inside the method arrives
        ' wrapped in a TargetInvocationException.
        Return GetType(FrmPrintMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Sub SetPrivate(form As FrmPrintMain, name As String, value As Object)
        ' Used to give the form a label template by writing its private field directly.
        GetType(FrmPrintMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, value)
    End Sub

    Private Shared Function WeighedCheese(itemCode As String) As MaxItemInfo
        ' The item codes the tests pass either fit or overflow the five item digits of a
        ' price-embedded barcode; the unit price of 5.6 drives the weight-times-price arithmetic.
        Return New MaxItemInfo With {.Barcode = "2100001", .ItemCode = itemCode, .ProductName = "Cheese", .StockType = "Weighed", .Price = 5.6D}
    End Function

    <Fact>
    Public Sub WeighedItemGetsAPriceEmbeddedBarcodeOnItsLabel()
        Using form As New FrmPrintMain()
            ' ApplyItem fills the form from the item first; the weight is typed afterwards, and
            ' the label price is derived from it.
            CallPrivate(form, "ApplyItem", WeighedCheese("12345"))
            form._txtWeight.Text = "0.5"

            ' Checked because the item is weighed and its five-digit code fits.
            Assert.True(form._chkWeighted.Checked)
            Dim data = DirectCast(CallPrivate(form, "BuildLabelData"), BarcodeTemplate.Core.Data.LabelData)
            ' 21 + 12345 + 00280 (0.5 kg x 5.600 = 2.80), then the EAN-13 check digit.
            Assert.Equal("2112345002804", data.Barcode)
            ' 0.5 x 5.6 = 2.8.
            Assert.Equal(2.8D, data.Price)
            Assert.Equal("Cheese", data.ProductName)
        End Using
    End Sub

    <Fact>
    Public Sub PriceEmbeddingNeedsAWeighedItemThatFitsTheBarcode()
        Using form As New FrmPrintMain()
            ' Six item digits do not fit the five places of the EAN-13.
            CallPrivate(form, "ApplyItem", WeighedCheese("123456"))
            ' The six-digit code leaves the box unchecked, and the label keeps the item's own
            ' barcode.
            Assert.False(form._chkWeighted.Checked)
            Assert.Equal("2100001", DirectCast(CallPrivate(form, "BuildLabelData"), BarcodeTemplate.Core.Data.LabelData).Barcode)

            ' A price above 999.99 does not fit its five places either.
            CallPrivate(form, "ApplyItem", WeighedCheese("12345"))
            Assert.True(form._chkWeighted.Checked)
            ' Changing the price text re-evaluates the check at once, with no further call into
            ' the form; 1000.00 would need six digits.
            form._txtPrice.Text = "1000"
            Assert.False(form._chkWeighted.Checked)

            ' A non-weighed Stocking item is not price-embedded even though its code is short.
            CallPrivate(form, "ApplyItem", New MaxItemInfo With {.Barcode = "629100", .ItemCode = "123", .StockType = "Stocking", .Price = 1D})
            Assert.False(form._chkWeighted.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub LabelDataCarriesTheItemAndItsFallbacks()
        Dim item As New MaxItemInfo With {.Barcode = "629100", .ItemCode = "A1", .ProductName = "Milk", .ExpireDate = #2030-01-31#, .Unit = "PCS", .TaxPercentage = 10D}
        ' The empty and blank text arguments show the fallbacks: currency becomes BD, the expiry
        ' comes from the item, and the production date comes from the date argument.
        Dim data = New LabelDataMapper().FromItem(item, "", 1.25D, " ", 2D, 0D, #2026-12-01#, Nothing)

        Assert.Equal("629100", data.Barcode)
        Assert.Equal("BD", data.Currency)
        Assert.Equal(#2030-01-31#, data.ExpDate.Value)
        Assert.Equal(#2026-12-01#, data.ProDate.Value)
        ' Unit and tax percentage travel in the Extra dictionary, and the tax keeps its decimal
        ' type.
        Assert.Equal("PCS", data.Extra("Unit"))
        Assert.Equal(10D, data.Extra("TaxPercentage"))
    End Sub

    <Fact>
    Public Sub LabelOnScreenIsPreviewedAndExportedAsZpl()
        Using form As New FrmPrintMain()
            ' Injects the sample 50x30 retail template into the form's private _template field.
            SetPrivate(form, "_template", SampleTemplateFactory.CreateRetail50x30())
            form._txtBarcode.Text = "6291041500213"
            form._txtProductName.Text = "Milk 1L"
            form._cboMode.SelectedItem = PrinterMode.ZplRaster

            ' Renders the label into the preview picture box with the fields and mode set above.
            CallPrivate(form, "RefreshPreview")
            Assert.NotNull(form._picPreview.Image)

            Dim file = Path.Combine(_home, "label.zpl")
            Dim data = CallPrivate(form, "BuildLabelData")
            ' The template is read back from the same private field, so the export uses exactly
            ' what the preview rendered.
            Call New MaxPrintJobService().ExportCommand(DirectCast(GetType(FrmPrintMain).GetField("_template", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), LabelTemplate),
                                                   data, "", PrinterMode.ZplRaster, 2, file)
            Dim zpl = IO.File.ReadAllText(file)
            ' A ZPL label opens with ^XA, and ^GFA is the ASCII graphic field that carries a
            ' raster image.
            Assert.StartsWith("^XA", zpl.TrimStart())
            Assert.Contains("^GFA", zpl)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreferencesComeBackOnTheNextStart()
        Using form As New FrmPrintMain()
            ' The mode list must be filled before SelectedItem can find EplRaster.
            CallPrivate(form, "LoadPrinterModes")
            form._cboMode.SelectedItem = PrinterMode.EplRaster
            form._nudQuantity.Value = 3
            CallPrivate(form, "SavePrintPreferences")
        End Using
        ' Checked after the form is disposed, so the files exist on disk rather than only in the
        ' form's memory.
        Assert.True(IO.File.Exists(Path.Combine(_home, "LanmeLin", "print-settings.txt")))
        Assert.True(IO.File.Exists(Path.Combine(_home, "LanmeLin", "last-printer.txt")))

        ' A second form stands for the next start; modes are loaded before preferences so the
        ' saved mode has an entry to select.
        Using form As New FrmPrintMain()
            CallPrivate(form, "LoadPrinterModes")
            CallPrivate(form, "LoadPrintPreferences")
            Assert.Equal(PrinterMode.EplRaster, form._cboMode.SelectedItem)
            ' NumericUpDown.Value is a Decimal, hence 3D.
            Assert.Equal(3D, form._nudQuantity.Value)
        End Using
    End Sub

    <Fact>
    Public Sub BulkRowsAreCheckedBeforeTheyPrint()
        ' One row per check in turn: Print N, an unknown Print value, zero quantity, an unparsable
        ' expiry, a missing barcode, and one valid row.
        Dim rows As New List(Of BulkPrintRow) From {
            New BulkPrintRow With {.SourceRowNumber = 2, .Print = "N", .Barcode = "1"},
            New BulkPrintRow With {.SourceRowNumber = 3, .Print = "maybe", .Barcode = "1"},
            New BulkPrintRow With {.SourceRowNumber = 4, .Quantity = "0", .Barcode = "1"},
            New BulkPrintRow With {.SourceRowNumber = 5, .ExpiryDate = "not a date", .Barcode = "1"},
            New BulkPrintRow With {.SourceRowNumber = 6, .ProductName = "No barcode"},
            New BulkPrintRow With {.SourceRowNumber = 7, .ProductName = "Milk", .Barcode = "629100", .Price = "1.5"}
        }
        Using form As New FrmPrintMain()
            SetPrivate(form, "_template", SampleTemplateFactory.CreateRetail50x30())
            ' PrintBulkRows writes Status and Message back onto the row objects, so they can be
            ' read after the form is gone.
            CallPrivate(form, "PrintBulkRows", rows)
        End Using

        Assert.Equal("Skipped", rows(0).Status)
        Assert.Equal({"Error", "Print must be Y or N."}, {rows(1).Status, rows(1).Message})
        Assert.Equal({"Error", "Quantity must be greater than zero."}, {rows(2).Status, rows(2).Message})
        ' Only the status is asserted for the bad date; its message text is left open.
        Assert.Equal("Error", rows(3).Status)
        Assert.Equal({"Error", "Barcode is required."}, {rows(4).Status, rows(4).Message})
        ' A valid row reaches the printer; with none chosen, the print service refuses it.
        Assert.Equal("Error", rows(5).Status)
        ' StartsWith allows extra text after the service's message.
        Assert.StartsWith("Printer name is required.", rows(5).Message)
    End Sub

    <Fact>
    Public Sub BulkFilesExportAndImportInExcelAndCsv()
        Dim bulkFiles As New BulkPrintFileService()
        Dim excel = Path.Combine(_home, "bulk.xlsx")
        Dim csv = Path.Combine(_home, "bulk.csv")
        ' Each template holds a single sample row, which both imports read back.
        bulkFiles.ExportExcelTemplate(excel)
        bulkFiles.ExportCsvTemplate(csv)

        For Each rows In {bulkFiles.ImportExcel(excel), bulkFiles.ImportCsv(csv)}
            Dim row = Assert.Single(rows)
            ' Row 2 is the first line after the header.
            Assert.Equal(2, row.SourceRowNumber)
            Assert.Equal("123456789012", row.Barcode)
            ' The price stays as text exactly as written; it is parsed only on demand.
            Assert.Equal("1.500", row.Price)
            Dim production As Date, hasProduction As Boolean
            ' The template's production date reads back as today's date.
            Assert.True(row.TryGetOptionalProductionDate(hasProduction, production, ""))
            Assert.Equal(Date.Today, production)
        Next

        ' Columns are found by name in any order; blank lines are left out; a missing file is refused.
        IO.File.WriteAllText(csv, "Quantity,Barcode,ProductName" & vbLf & "2,""629,100"",Milk" & vbLf & ",," & vbLf)
        ' The line of empty cells is dropped, and the quoted "629,100" stays one field with its
        ' comma.
        Dim imported = Assert.Single(bulkFiles.ImportCsv(csv))
        ' Print is absent from the header and defaults to Y.
        Assert.Equal({"2", "629,100", "Milk", "Y"}, {imported.Quantity, imported.Barcode, imported.ProductName, imported.Print})
        ' The lambda hands the call itself to Assert.Throws, so the exception is caught there.
        Assert.Throws(Of FileNotFoundException)(Function() bulkFiles.ImportExcel(Path.Combine(_home, "missing.xlsx")))
    End Sub

    <Fact>
    Public Sub BulkRowAfterAnEmptyRowKeepsItsLineNumber()
        Dim csv = Path.Combine(_home, "bulk.csv")
        IO.File.WriteAllText(csv, "Barcode,ProductName" & vbLf & "629100,Milk" & vbLf & "," & vbLf & "629200,Bread" & vbLf)
        Dim rows = New BulkPrintFileService().ImportCsv(csv)
        Assert.Equal({2, 4}, rows.Select(Function(r) r.SourceRowNumber).ToArray())
    End Sub

    <Fact>
    Public Sub TemplatePriceReadsAsDotDecimalWhereTheDotGroupsThousands()
        Dim csv = Path.Combine(_home, "bulk.csv")
        ' The template writes the price "1.500", which de-DE would read as 1500 with its own
        ' separators.
        Call New BulkPrintFileService().ExportCsvTemplate(csv)
        Dim row = Assert.Single(New BulkPrintFileService().ImportCsv(csv))
        ' The thread culture is saved and restored in Finally so later tests on this thread are
        ' not affected.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim hasPrice As Boolean, price As Decimal, message As String = ""
            Assert.True(row.TryGetOptionalPrice(hasPrice, price, message))
            ' 1.5 shows the price is read with a dot decimal whatever the current culture.
            Assert.Equal(1.5D, price)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
