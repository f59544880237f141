' Checks a customer-display settings object and returns a list of error, warning and info results,
' each tagged with the settings field it concerns. Validate is the single entry point. It first
' resolves the display type and the enabled flag, then checks the shared numeric limits, culture
' and VFD template rules, and finally hands off to one type-specific checker chosen by the display
' type. Every helper only appends to the shared results list and never throws. Checks that depend
' on the machine (COM ports, monitors, fonts, printers) turn an exception into no result, and a
' device that is merely absent into a warning.
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO.Ports
Imports System.Text

''' <summary>
''' Context-aware validation for all customer-display adapter settings.
''' </summary>
Public NotInheritable Class CustomerDisplaySettingsValidator
    ''' <summary>
    ''' The private constructor and NotInheritable leave the shared members as the only way to use
    ''' this class.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a fresh list on every call and never returns Nothing; results appear in the order the
    ''' checks run, and the caller decides what each severity means.
    ''' </summary>
    Public Shared Function Validate(settings As CustomerDisplaySettings) As IList(Of DisplayValidationResult)
        ' Checks do not stop at the first problem, so one bad settings object can produce several
        ' entries, including more than one for the same field.
        Dim results As New List(Of DisplayValidationResult)()
        ' A missing settings object is the only case where the list holds a single error and
        ' nothing else is examined.
        If settings Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "settings", "Settings are required."))
            Return results
        End If

        ' Enum.TryParse accepts numeric strings, so "99" parses to an undefined value; IsDefined
        ' rejects it. Parsing ignores case, so "serialpole" is accepted.
        Dim displayType As CustomerDisplayType
        If String.IsNullOrWhiteSpace(settings.DisplayType) OrElse Not [Enum].TryParse(settings.DisplayType, True, displayType) OrElse
           Not [Enum].IsDefined(GetType(CustomerDisplayType), displayType) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "DisplayType", "Select a valid customer display type."))
            ' Forcing None after a bad type routes the call into the disabled branch below, so an
            ' unknown type yields one error plus the disabled info and no further checks.
            displayType = CustomerDisplayType.None
        End If

        ' A disabled adapter is reported as Info only, so none of its possibly stale sub-settings
        ' can block saving.
        If displayType = CustomerDisplayType.None OrElse Not settings.Enabled Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Info, "DisplayType", "Customer display output is disabled."))
            Return results
        End If

        ' Rows and Columns are checked independently; Rows of 0 on a VFD type also triggers the
        ' exactly-2-rows error below, giving two Rows entries.
        If settings.Rows <= 0 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Rows", "Rows must be greater than zero."))
        If settings.Columns <= 0 Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Columns", "Columns must be greater than zero."))
        ElseIf settings.Columns < 8 Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "Columns", "Very narrow displays may not fit both unit price and bill total."))
        End If
        ' For the four VFD types, Rows = 4 is an error even though it passed the greater-than-zero
        ' check.
        If IsVfdType(displayType) AndAlso settings.Rows <> 2 Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Rows", "The configured VFD templates require exactly 2 rows."))
        End If
        ' Accepted range is 0 through 6 inclusive; 7 or -1 is an error.
        If settings.DecimalPlaces < 0 OrElse settings.DecimalPlaces > 6 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "DecimalPlaces", "Decimal places must be between 0 and 6."))
        If settings.SendTimeoutMs <= 0 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "SendTimeoutMs", "Send timeout must be greater than zero."))
        ' This is advisory only: a value of 100 ms adds a warning but does not add an error.
        If settings.ReconnectIntervalMs < 250 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "ReconnectIntervalMs", "Reconnect interval should be at least 250 ms."))

        ' Culture and VFD template checks run for every enabled type; ValidateVfd returns at once
        ' for non-VFD types.
        ValidateCulture(settings.CultureName, results)
        ValidateVfd(settings, displayType, results)

        ' Exactly one type-specific checker runs; any enabled type not listed here gets only the
        ' common checks above.
        Select Case displayType
            Case CustomerDisplayType.SerialPole
                ' SerialPole passes False so the serial checker also validates its own hex
                ' commands and line separator.
                ValidateSerial(settings, results, False)
            Case CustomerDisplayType.EscPos
                ' EscPos reuses the serial port checks but passes True, because its commands live
                ' in the EscPos section and are validated just below.
                ValidateSerial(settings, results, True)
                If settings.EscPos Is Nothing Then
                    results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "EscPos", "ESC/POS settings are required."))
                Else
                    ' Each hex field is first checked for parseability; the collision checks that
                    ' follow swallow their own exceptions and rely on these calls to report
                    ' malformed hex.
                    ValidateEncoding(settings.EscPos.EncodingName, "EscPos.EncodingName", results)
                    ValidateHex(settings.EscPos.InitializeCommandHex, "EscPos.InitializeCommandHex", results)
                    ValidateHex(settings.EscPos.ClearCommandHex, "EscPos.ClearCommandHex", results)
                    ValidateHex(settings.EscPos.HomeCommandHex, "EscPos.HomeCommandHex", results)
                    ValidateHex(settings.EscPos.Line1CommandHex, "EscPos.Line1CommandHex", results)
                    ValidateHex(settings.EscPos.Line2CommandHex, "EscPos.Line2CommandHex", results)
                    ValidateHex(settings.EscPos.LineSeparatorHex, "EscPos.LineSeparatorHex", results)
                    ' Line-position commands that equal the clear, home or initialize command
                    ' produce only a warning, not an error.
                    ValidateLinePositionCommand(settings.EscPos.Line1CommandHex, "EscPos.Line1CommandHex", settings.EscPos.ClearCommandHex, settings.EscPos.HomeCommandHex, settings.EscPos.InitializeCommandHex, results)
                    ValidateLinePositionCommand(settings.EscPos.Line2CommandHex, "EscPos.Line2CommandHex", settings.EscPos.ClearCommandHex, settings.EscPos.HomeCommandHex, settings.EscPos.InitializeCommandHex, results)
                    ' The EscPos separator is given as hex, so the hex variant of the separator
                    ' check is used, unlike the text separator used for SerialPole.
                    ValidateHexSeparatorCommand(settings.EscPos.LineSeparatorHex, "EscPos.LineSeparatorHex", settings.EscPos.ClearCommandHex, settings.EscPos.HomeCommandHex, settings.EscPos.InitializeCommandHex, results)
                    ' A blank clear command is an error here, even though ValidateHex above treats
                    ' blank as acceptable.
                    If String.IsNullOrWhiteSpace(settings.EscPos.ClearCommandHex) Then
                        results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "EscPos.ClearCommandHex", "A clear command is required so every message starts on a clean display."))
                    End If
                    ' The home command may be left blank only when ClearCommandHomesCursor is set;
                    ' both blank and unset is an error.
                    If Not settings.EscPos.ClearCommandHomesCursor AndAlso String.IsNullOrWhiteSpace(settings.EscPos.HomeCommandHex) Then
                        results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "EscPos.HomeCommandHex", "Configure a home command, or confirm that the clear command moves the cursor to row 1 column 1."))
                    End If
                End If
            Case CustomerDisplayType.NetworkTcp
                ValidateNetwork(settings, results)
            Case CustomerDisplayType.SecondScreen
                ValidateSecondScreen(settings, results)
            Case CustomerDisplayType.OposLineDisplay
                ValidateOpos(settings, results)
            Case CustomerDisplayType.GenericPrinter
                ValidatePrinter(settings, results)
        End Select

        Return results
    End Function

    ''' <summary>
    ''' Applies only to the VFD display types and checks template choice, overflow mode, clearing
    ''' behaviour and custom templates.
    ''' </summary>
    Private Shared Sub ValidateVfd(settings As CustomerDisplaySettings, displayType As CustomerDisplayType, results As IList(Of DisplayValidationResult))
        ' Declared before the early returns so it still holds the result of TryParse when the
        ' Custom check further down reads it.
        Dim templateType As VfdItemTemplateType
        If Not IsVfdType(displayType) Then Return
        If settings.Vfd Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd", "VFD template settings are required."))
            Return
        End If
        ' Same parse-then-IsDefined pattern as the display type: blank, unparseable or undefined
        ' values each give the same error.
        If String.IsNullOrWhiteSpace(settings.Vfd.ItemTemplate) OrElse Not [Enum].TryParse(settings.Vfd.ItemTemplate, True, templateType) OrElse Not [Enum].IsDefined(GetType(VfdItemTemplateType), templateType) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.ItemTemplate", "Select a valid VFD item template."))
        End If
        Dim overflowMode As VfdProductOverflowMode
        If String.IsNullOrWhiteSpace(settings.Vfd.ProductOverflow) OrElse Not [Enum].TryParse(settings.Vfd.ProductOverflow, True, overflowMode) OrElse Not [Enum].IsDefined(GetType(VfdProductOverflowMode), overflowMode) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.ProductOverflow", "Select a valid product-name overflow behavior."))
        End If
        ' Disabling clear-before-every-message is an error, not a warning, for every VFD type.
        If Not settings.Vfd.ClearBeforeEveryMessage Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.ClearBeforeEveryMessage", "Complete-display clearing must be enabled for live VFD messages."))
        End If
        ' Both ends are inclusive: 0 and 1000 pass, 1001 fails.
        If settings.Vfd.ClearDelayMs < 0 OrElse settings.Vfd.ClearDelayMs > 1000 Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.ClearDelayMs", "Clear delay must be between 0 and 1000 ms."))
        End If
        If templateType = VfdItemTemplateType.Custom Then
            If String.IsNullOrWhiteSpace(settings.Vfd.CustomLine1Template) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.CustomLine1Template", "Custom line 1 cannot be empty."))
            End If
            If String.IsNullOrWhiteSpace(settings.Vfd.CustomLine2Template) OrElse settings.Vfd.CustomLine2Template.IndexOf("{BillTotal}", StringComparison.OrdinalIgnoreCase) < 0 Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Vfd.CustomLine2Template", "Custom line 2 must contain {BillTotal}."))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the COM port and its framing settings; when escPosMode is False it also checks the
    ''' pole display's own hex commands and line separator.
    ''' </summary>
    Private Shared Sub ValidateSerial(settings As CustomerDisplaySettings, results As IList(Of DisplayValidationResult), escPosMode As Boolean)
        If settings.Serial Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial", "Serial settings are required."))
            Return
        End If
        ' A blank port is an error, while a named port that is absent right now is only a warning,
        ' so a display unplugged at save time can still be configured.
        If String.IsNullOrWhiteSpace(settings.Serial.PortName) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.PortName", "Select a COM port."))
        Else
            ' Any failure while listing ports is swallowed, which gives no result for the port
            ' name rather than a false error.
            Try
                If Not SerialPort.GetPortNames().Any(Function(item As String) String.Equals(item, settings.Serial.PortName, StringComparison.OrdinalIgnoreCase)) Then
                    results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "Serial.PortName", "The selected COM port is not currently present. It may be reattached later."))
                End If
            Catch
            End Try
        End If
        If settings.Serial.BaudRate <= 0 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.BaudRate", "Serial baud rate must be greater than zero."))
        ' Data bits outside 5 to 8 inclusive are rejected, so 4 and 9 both fail.
        If settings.Serial.DataBits < 5 OrElse settings.Serial.DataBits > 8 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.DataBits", "Serial data bits must be between 5 and 8."))
        Dim parityValue As Parity
        ' A null or blank Parity string fails TryParse and is reported like any unknown name.
        If Not [Enum].TryParse(settings.Serial.Parity, True, parityValue) OrElse Not [Enum].IsDefined(GetType(Parity), parityValue) Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.Parity", "Select a valid serial parity value."))
        Dim stopBitsValue As StopBits
        ' StopBits.None is a defined enum member but is rejected explicitly, so "None" gives the
        ' same error as an unknown value.
        If Not [Enum].TryParse(settings.Serial.StopBits, True, stopBitsValue) OrElse Not [Enum].IsDefined(GetType(StopBits), stopBitsValue) OrElse stopBitsValue = StopBits.None Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.StopBits", "Select a valid serial stop-bits value."))
        Dim handshakeValue As Handshake
        If Not [Enum].TryParse(settings.Serial.Handshake, True, handshakeValue) OrElse Not [Enum].IsDefined(GetType(Handshake), handshakeValue) Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.Handshake", "Select a valid serial handshake value."))
        ' The serial encoding is validated before the separator check, which silently ignores an
        ' invalid encoding because this call already reports it.
        ValidateEncoding(settings.Serial.EncodingName, "Serial.EncodingName", results)
        If Not escPosMode Then
            ValidateHex(settings.Serial.InitializeCommandHex, "Serial.InitializeCommandHex", results)
            ValidateHex(settings.Serial.ClearCommandHex, "Serial.ClearCommandHex", results)
            ValidateHex(settings.Serial.HomeCommandHex, "Serial.HomeCommandHex", results)
            ValidateHex(settings.Serial.Line1CommandHex, "Serial.Line1CommandHex", results)
            ValidateHex(settings.Serial.Line2CommandHex, "Serial.Line2CommandHex", results)
            ValidateLinePositionCommand(settings.Serial.Line1CommandHex, "Serial.Line1CommandHex", settings.Serial.ClearCommandHex, settings.Serial.HomeCommandHex, settings.Serial.InitializeCommandHex, results)
            ValidateLinePositionCommand(settings.Serial.Line2CommandHex, "Serial.Line2CommandHex", settings.Serial.ClearCommandHex, settings.Serial.HomeCommandHex, settings.Serial.InitializeCommandHex, results)
            ' Unlike EscPos, the serial separator is escaped text, so it is decoded and encoded
            ' with the serial encoding before being compared to the hex commands.
            ValidateTextSeparatorCommand(settings.Serial.NewLine, "Serial.NewLine", settings.Serial.EncodingName, settings.Serial.ClearCommandHex, settings.Serial.HomeCommandHex, settings.Serial.InitializeCommandHex, results)
            If String.IsNullOrWhiteSpace(settings.Serial.ClearCommandHex) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.ClearCommandHex", "A clear command is required so every message starts on a clean display."))
            End If
            If Not settings.Serial.ClearCommandHomesCursor AndAlso String.IsNullOrWhiteSpace(settings.Serial.HomeCommandHex) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.HomeCommandHex", "Configure a home command, or confirm that the clear command moves the cursor to row 1 column 1."))
            End If
            If String.IsNullOrEmpty(TextUtil.DecodeEscaped(settings.Serial.NewLine)) AndAlso String.IsNullOrWhiteSpace(settings.Serial.Line2CommandHex) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Serial.NewLine", "Configure either a line-2 position command or a line separator."))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the TCP endpoint and its framing commands; when ReplaceFrame is set, the clear and
    ''' home rules are lifted.
    ''' </summary>
    Private Shared Sub ValidateNetwork(settings As CustomerDisplaySettings, results As IList(Of DisplayValidationResult))
        If settings.Network Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network", "Network settings are required.")) : Return
        End If
        If String.IsNullOrWhiteSpace(settings.Network.Host) Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network.Host", "Network host is required."))
        ' Port must be in 1 to 65535 inclusive; 0 and 70000 both fail.
        If settings.Network.Port <= 0 OrElse settings.Network.Port > 65535 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network.Port", "Network port must be between 1 and 65535."))
        If settings.Network.ConnectTimeoutMs <= 0 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network.ConnectTimeoutMs", "Network connection timeout must be greater than zero."))
        ValidateEncoding(settings.Network.EncodingName, "Network.EncodingName", results)
        ValidateHex(settings.Network.ClearCommandHex, "Network.ClearCommandHex", results)
        ValidateHex(settings.Network.HomeCommandHex, "Network.HomeCommandHex", results)
        ' With ReplaceFrame off, a clear command is required; with it on, a blank clear command is
        ' fine.
        If Not settings.Network.ReplaceFrame AndAlso String.IsNullOrWhiteSpace(settings.Network.ClearCommandHex) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network.ReplaceFrame", "The network endpoint must replace the complete frame, or a clear command must be configured."))
        End If
        ' Home is required only when the frame is not replaced and the clear command is not marked
        ' as homing the cursor.
        If Not settings.Network.ReplaceFrame AndAlso Not settings.Network.ClearCommandHomesCursor AndAlso String.IsNullOrWhiteSpace(settings.Network.HomeCommandHex) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Network.HomeCommandHex", "Configure a home command, or confirm that the network clear command moves to row 1 column 1."))
        End If
    End Sub

    ''' <summary>
    ''' Checks the monitor choice, colors, font and font sizes for the second-screen display against
    ''' the monitors and fonts present right now.
    ''' </summary>
    Private Shared Sub ValidateSecondScreen(settings As CustomerDisplaySettings, results As IList(Of DisplayValidationResult))
        If settings.SecondScreen Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "SecondScreen", "Second-screen settings are required.")) : Return
        End If
        Dim screens = System.Windows.Forms.Screen.AllScreens
        ' A negative index is a configuration error, but an index past the current monitor count
        ' is only a warning; with two monitors, index 2 warns.
        If settings.SecondScreen.ScreenIndex < 0 Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "SecondScreen.ScreenIndex", "Screen index cannot be negative."))
        ElseIf screens IsNot Nothing AndAlso settings.SecondScreen.ScreenIndex >= screens.Length Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "SecondScreen.ScreenIndex", "The selected monitor is not currently connected."))
        End If
        ' A blank saved device name skips this check; a saved name that matches no connected
        ' monitor only warns, since the index is still used.
        If screens IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(settings.SecondScreen.ScreenDeviceName) AndAlso
           Not screens.Any(Function(item As System.Windows.Forms.Screen) String.Equals(item.DeviceName, settings.SecondScreen.ScreenDeviceName, StringComparison.OrdinalIgnoreCase)) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "SecondScreen.ScreenDeviceName", "The saved monitor device is not currently connected; the screen index fallback will be used."))
        End If
        ' Each of the three colors is checked on its own, so several bad colors give several
        ' results.
        ValidateColor(settings.SecondScreen.BackColorHtml, "SecondScreen.BackColorHtml", results)
        ValidateColor(settings.SecondScreen.ForeColorHtml, "SecondScreen.ForeColorHtml", results)
        ValidateColor(settings.SecondScreen.AccentColorHtml, "SecondScreen.AccentColorHtml", results)
        If String.IsNullOrWhiteSpace(settings.SecondScreen.FontName) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "SecondScreen.FontName", "Select a display font."))
        Else
            Try
                ' The font collection is disposed by Using, and any failure while listing fonts is
                ' swallowed so that no result appears.
                Using installedFonts As New InstalledFontCollection()
                    If Not installedFonts.Families.Any(Function(item As FontFamily) String.Equals(item.Name, settings.SecondScreen.FontName, StringComparison.OrdinalIgnoreCase)) Then
                        results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "SecondScreen.FontName", "The selected font is not installed; Windows will substitute another font."))
                    End If
                End Using
            Catch
            End Try
        End If
        ' All three sizes share one combined result field, so one non-positive size or several
        ' give a single error.
        If settings.SecondScreen.TitleFontSize <= 0F OrElse settings.SecondScreen.LineFontSize <= 0F OrElse settings.SecondScreen.FooterFontSize <= 0F Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "SecondScreen.FontSizes", "All customer-monitor font sizes must be greater than zero."))
        End If
    End Sub

    ''' <summary>
    ''' Requires a program id, a logical device name and a positive claim timeout; each missing item
    ''' is reported separately.
    ''' </summary>
    Private Shared Sub ValidateOpos(settings As CustomerDisplaySettings, results As IList(Of DisplayValidationResult))
        If settings.Opos Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Opos", "OPOS settings are required.")) : Return
        End If
        If String.IsNullOrWhiteSpace(settings.Opos.ProgramId) Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Opos.ProgramId", "OPOS ProgramId is required."))
        If String.IsNullOrWhiteSpace(settings.Opos.DeviceName) Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Opos.DeviceName", "OPOS logical device name is required."))
        If settings.Opos.ClaimTimeoutMs <= 0 Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "Opos.ClaimTimeoutMs", "OPOS claim timeout must be greater than zero."))
    End Sub

    ''' <summary>
    ''' Checks the printer choice against the machine's printers; only the encoding check runs after
    ''' the printer lookup.
    ''' </summary>
    Private Shared Sub ValidatePrinter(settings As CustomerDisplaySettings, results As IList(Of DisplayValidationResult))
        If settings.GenericPrinter Is Nothing Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "GenericPrinter", "Printer settings are required.")) : Return
        End If
        ' Naming a printer is required only when the Windows default printer is not used.
        If Not settings.GenericPrinter.UseDefaultPrinter AndAlso String.IsNullOrWhiteSpace(settings.GenericPrinter.PrinterName) Then
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "GenericPrinter.PrinterName", "Select a printer, or use the Windows default printer."))
        End If
        Try
            ' A new PrinterSettings refers to the default printer, so IsValid here means a usable
            ' default exists.
            Dim printerSettings As New Printing.PrinterSettings()
            If settings.GenericPrinter.UseDefaultPrinter Then
                If Not printerSettings.IsValid Then results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "GenericPrinter.PrinterName", "Windows does not currently have a valid default printer."))
            ElseIf Not Printing.PrinterSettings.InstalledPrinters.Cast(Of String)().Any(Function(item As String) String.Equals(item, settings.GenericPrinter.PrinterName, StringComparison.OrdinalIgnoreCase)) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, "GenericPrinter.PrinterName", "The selected printer is not currently installed."))
            End If
        Catch
        End Try
        ValidateEncoding(settings.GenericPrinter.EncodingName, "GenericPrinter.EncodingName", results)
    End Sub

    ''' <summary>
    ''' Reports an error when the culture name is blank or cannot be built into a CultureInfo.
    ''' </summary>
    Private Shared Sub ValidateCulture(cultureName As String, results As IList(Of DisplayValidationResult))
        Try
            ' Throwing for a blank name sends it into the same catch and message as an unknown
            ' culture; the constructed culture is discarded.
            If String.IsNullOrWhiteSpace(cultureName) Then Throw New CultureNotFoundException()
            Dim notUsedCulture As New CultureInfo(cultureName)
        Catch
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, "CultureName", "Culture name is not valid."))
        End Try
    End Sub

    ''' <summary>
    ''' Requires a non-blank name that Encoding.GetEncoding resolves; any exception becomes the
    ''' single "not valid or not installed" error.
    ''' </summary>
    Private Shared Sub ValidateEncoding(encodingName As String, fieldName As String, results As IList(Of DisplayValidationResult))
        Try
            If String.IsNullOrWhiteSpace(encodingName) Then Throw New ArgumentException()
            Dim notUsedEncoding As Encoding = Encoding.GetEncoding(encodingName)
        Catch
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, fieldName, "Text encoding is not valid or is not installed."))
        End Try
    End Sub

    ''' <summary>
    ''' Blank hex is accepted here because commands are optional at this level; callers that need a
    ''' command check for blank separately.
    ''' </summary>
    Private Shared Sub ValidateHex(value As String, fieldName As String, results As IList(Of DisplayValidationResult))
        If String.IsNullOrWhiteSpace(value) Then Return
        Try
            ' Only the success of the conversion matters; any exception it throws is reported as
            ' an invalid byte value.
            HexUtil.HexToBytes(value)
        Catch
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, fieldName, "Hex command contains an invalid byte value."))
        End Try
    End Sub

    ''' <summary>
    ''' Warns when a line-position command equals the clear, home or initialize command; blank line
    ''' commands are skipped.
    ''' </summary>
    Private Shared Sub ValidateLinePositionCommand(lineCommand As String, fieldName As String, clearCommand As String, homeCommand As String, initializeCommand As String, results As IList(Of DisplayValidationResult))
        If String.IsNullOrWhiteSpace(lineCommand) Then Return
        Try
            If HexUtil.HexEquals(lineCommand, clearCommand) OrElse HexUtil.HexEquals(lineCommand, homeCommand) OrElse HexUtil.HexEquals(lineCommand, initializeCommand) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, fieldName, "Line-position command matches a clear, home, or initialize command and will be ignored during line writes to keep a two-line frame from clearing mid-message."))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same collision rule as line-position commands, but for a separator given as hex.
    ''' </summary>
    Private Shared Sub ValidateHexSeparatorCommand(separatorCommand As String, fieldName As String, clearCommand As String, homeCommand As String, initializeCommand As String, results As IList(Of DisplayValidationResult))
        If String.IsNullOrWhiteSpace(separatorCommand) Then Return
        Try
            If HexUtil.HexEquals(separatorCommand, clearCommand) OrElse HexUtil.HexEquals(separatorCommand, homeCommand) OrElse HexUtil.HexEquals(separatorCommand, initializeCommand) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, fieldName, "Line separator matches a clear, home, or initialize command and will fall back to CR/LF to avoid clearing between line 1 and line 2."))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the escaped separator text, encodes it with the configured encoding, and compares
    ''' the resulting bytes with each hex command.
    ''' </summary>
    Private Shared Sub ValidateTextSeparatorCommand(separatorText As String, fieldName As String, encodingName As String, clearCommand As String, homeCommand As String, initializeCommand As String, results As IList(Of DisplayValidationResult))
        ' Null means no separator was configured; text that decodes to an empty string also
        ' returns, since there is nothing to compare.
        If separatorText Is Nothing Then Return
        Try
            Dim decoded As String = TextUtil.DecodeEscaped(separatorText)
            If decoded.Length = 0 Then Return
            Dim bytes As Byte() = Encoding.GetEncoding(encodingName).GetBytes(decoded)
            If HexUtil.HexEqualsBytes(clearCommand, bytes) OrElse HexUtil.HexEqualsBytes(homeCommand, bytes) OrElse HexUtil.HexEqualsBytes(initializeCommand, bytes) Then
                results.Add(New DisplayValidationResult(DisplayValidationSeverity.Warning, fieldName, "Line separator matches a clear, home, or initialize command and will fall back to CR/LF to avoid clearing between line 1 and line 2."))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Any value that makes ColorTranslator.FromHtml throw is reported as an error; the parsed
    ''' color is discarded.
    ''' </summary>
    Private Shared Sub ValidateColor(value As String, fieldName As String, results As IList(Of DisplayValidationResult))
        Try
            Dim notUsedColor As Color = ColorTranslator.FromHtml(value)
        Catch
            results.Add(New DisplayValidationResult(DisplayValidationSeverity.Error, fieldName, "Color must be a valid HTML color such as #111111."))
        End Try
    End Sub

    ''' <summary>
    ''' SerialPole, EscPos, NetworkTcp and OposLineDisplay count as VFD types; SecondScreen and
    ''' GenericPrinter do not, so the 2-row and template rules skip them.
    ''' </summary>
    Private Shared Function IsVfdType(displayType As CustomerDisplayType) As Boolean
        Return displayType = CustomerDisplayType.SerialPole OrElse displayType = CustomerDisplayType.EscPos OrElse displayType = CustomerDisplayType.NetworkTcp OrElse displayType = CustomerDisplayType.OposLineDisplay
    End Function
End Class
