' Holds the POS cash screen's form state and its startup code. The fields keep the current bill,
' the hooked transactions, the scan buffer, the timers and flags read by other parts of the class.
' The constructor reports each startup stage through TracePosStartup while a loader is shown. If
' startup fails, it closes the loader and rethrows. Two shared helpers build the daily trace log
' path and flatten text into a single line for it.
Imports System.ComponentModel
Imports System.IO
Imports GreenTechConnections.EmailConfig
Imports GreenTechCPRReader
Imports GreenTechDatabaseManager
Imports LanriDex
Imports GreenTechTaxManager
Imports GreenTechTaxManager.ZatcaCashMainExtensions
Imports GreenTechMessaging

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    Private WithEvents WindowsDate As Microsoft.Win32.SystemEvents

    Private startupInProgress As Boolean = False
    Private startupCompleted As Boolean = False
    Public Property CurrentBill As New LanriDex.BillMasterModel()
    ''' <summary>
    ''' A HashSet keeps each transaction at most once, and adding a duplicate returns False.
    ''' </summary>
    Private HookedTransactions As New HashSet(Of LanriDex.BillTransaction)()
    Private suppressTransactionValueEvents As Boolean = False
    Private updatingTotalInfo As Boolean = False
    Private recalculatingTransactionPromotions As Boolean = False
    Private billDiscountSystemEnabled As Boolean = False
    Private billDiscountToolTip As New System.Windows.Forms.ToolTip()
    Public Property Day_End_Mode As String = "0"
    Private autologouteachsubmit As Boolean = False
    Private applyingResponsivePosLayout As Boolean = False

    Public Open_Price_Mode As OpenPriceMode = OpenPriceMode.UnitPrice
    Public Weight_Barcode_Length As Integer = 5
    ''' <summary>
    ''' The 60000 ms interval means ticks come one minute apart once the timer is enabled, and
    ''' nothing here starts it.
    ''' </summary>
    Private WithEvents promotionRefreshTimer As New System.Windows.Forms.Timer With {.Interval = 60000}
    Public Ask_bill_mode As Boolean = False
    Private _AllowUserVoidTransactions As Boolean = False

    Public Scan_Mode As ScanMode = ScanMode.Barcode
    Public serial_customer_code As String = ""
    Public display_pos_item_image As Boolean = False
    Private customerDisplay As New CashMainCustomerDisplayController()
    Public BarcodeDepartments As New List(Of Barcode_Department)()
    Private stringformat As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.FitBlackBox)
    Public Children_Code As String = Nothing
    Public Reserved_Tranid As Integer = 0
    Private WithEvents gcTimer As New System.Windows.Forms.Timer()
    Private _scanBuffer As New System.Text.StringBuilder()
    ''' <summary>
    ''' Starting at DateTime.MinValue makes any interval measured against it before the first key
    ''' very large.
    ''' </summary>
    Private _lastKeyTime As DateTime = DateTime.MinValue
    Private _manualBarcodeMode As Boolean = False

    Public Sub New()
        TracePosStartup("Cash_Main.Constructor", "BEGIN", Nothing)
        ShowStartupLoader("Starting POS screen...")
        Try
            InitializeComponent()
            EnsurePosFunctionKeysSurface()
            ' Hiding from the taskbar happens only at runtime, so the designer can still load the
            ' form.
            If Not (LicenseManager.UsageMode = LicenseUsageMode.Designtime) Then
                ShowInTaskbar = False
                TracePosStartup("Cash_Main.Constructor", "TASKBAR_HIDDEN", "showInTaskbar=False")
            End If
            ApplyCashMainActionIcons()
            TracePosStartup("Cash_Main.Constructor", "END", Nothing)
        Catch ex As Exception
            TracePosStartup("Cash_Main.Constructor", "ERROR", Nothing)
            CloseStartupLoader(False)
            Throw
        End Try
    End Sub

    Private Sub ApplyProjectUILayout()
        ' Returns early so a disposed form is never laid out.
        If Me.IsDisposed Then Return
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The empty body means calls made through the base class do nothing for this form.
    ''' </summary>
    Public Overrides Sub ApplyDesignerResponsiveLayout()
    End Sub

    Private Shared Function PosStartupTraceFilePath() As String
        Dim logFolder As String = Path.Combine(Application.StartupPath, "logs")
        ' Only the path is built, with the current date in yyyyMMdd form, and the logs folder is
        ' not created here.
        Return Path.Combine(logFolder, "pos-startup-trace-" & DateTime.Now.ToString("yyyyMMdd") & ".log")
    End Function

    Private Shared Function CleanTraceText(value As String) As String
        If value Is Nothing Then
            Return String.Empty
        Else
            ' For example, "a" & vbCrLf & "b " becomes "a  b" with two spaces, because CR and LF
            ' are each replaced before the trim.
            Return value.Replace(vbCr, " ").Replace(vbLf, " ").Trim()
        End If
    End Function

End Class
