Imports System.Globalization
Imports System.Threading

''' <summary>
''' English (United States) culture setup for the Setup Wizard UI, plus date display
''' settings for DateTimePicker and DataGridView controls.
''' </summary>
Public NotInheritable Class CultureBootstrap

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Applies en-US DateTimeFormat and NumberFormat, and the thread InputLanguage (keyboard).
    ''' Also sets DefaultThreadCurrentCulture so UI created on other threads inherits en-US.
    ''' </summary>
    Public Shared Function InitEnUS() As Boolean
        Try
            ' The shared en-US instance is read-only, so it is cloned before its date and number
            ' settings are changed.
            Dim ci As CultureInfo = CType(CultureInfo.GetCultureInfo("en-US").Clone(), CultureInfo)
            ' Mono's en-US offers only the localized Gregorian calendar, which it then keeps.
            If ci.OptionalCalendars.Any(Function(c) TypeOf c Is GregorianCalendar AndAlso CType(c, GregorianCalendar).CalendarType = GregorianCalendarTypes.USEnglish) Then
                ci.DateTimeFormat.Calendar = New GregorianCalendar(GregorianCalendarTypes.USEnglish)
            End If
            ci.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
            ci.DateTimeFormat.LongDatePattern = "MMMM dd, yyyy"
            ci.DateTimeFormat.ShortTimePattern = "hh:mm tt"
            ci.DateTimeFormat.LongTimePattern = "hh:mm:ss tt"
            ci.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Sunday
            ci.NumberFormat.NumberDecimalDigits = 2

            ' The Default* values apply to threads whose culture is not set explicitly, so UI
            ' created later on other threads also gets this culture.
            CultureInfo.DefaultThreadCurrentCulture = ci
            CultureInfo.DefaultThreadCurrentUICulture = ci
            Thread.CurrentThread.CurrentCulture = ci
            Thread.CurrentThread.CurrentUICulture = ci
            Application.CurrentCulture = ci

            ' Force English (US) keyboard layout.
            Try
                ' The keyboard change is wrapped on its own so a missing or failing layout does
                ' not undo or fail the culture setup.
                Dim en As Object = InputLanguage.FromCulture(ci)
                If en IsNot Nothing Then
                    InputLanguage.CurrentInputLanguage = CType(en, InputLanguage)
                End If
            Catch
            End Try

            Return True
        Catch ex As Exception
            ' Any settings assigned before the failure stay in effect. The caller learns of the
            ' failure only through the False result.
            MsgBox("CultureBootstrap.InitEnUS: " & ex.Message, MsgBoxStyle.Critical, "CultureBootstrap.InitEnUS")
            Return False
        End Try
    End Function

    Public Shared Sub NormalizeControlTree(root As Control)
        If root Is Nothing Then Return
        ' Each recursive call has its own handler, so an error on one control skips only that
        ' control's remaining work and its subtree. The rest of the tree is still processed.
        Try
            root.RightToLeft = RightToLeft.No


            ' DateTimePicker: custom date and time display with AM/PM, no seconds.
            Dim dtp As Object = TryCast(root, DateTimePicker)
            If dtp IsNot Nothing Then
                dtp.Format = DateTimePickerFormat.Custom
                dtp.CustomFormat = "MM/dd/yyyy hh:mm tt"
            End If


            ' DataGridView: format cells and headers with en-US regardless of Windows locale.
            Dim dgv As Object = TryCast(root, DataGridView)
            If dgv IsNot Nothing Then
                ' This is the stock en-US culture, not the customized clone from InitEnUS, so
                ' grids use the standard en-US patterns.
                Dim en As Object = CultureInfo.GetCultureInfo("en-US")
                dgv.DefaultCellStyle.FormatProvider = en
                dgv.ColumnHeadersDefaultCellStyle.FormatProvider = en
            End If

            For Each c As Control In root.Controls
                NormalizeControlTree(c)
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
