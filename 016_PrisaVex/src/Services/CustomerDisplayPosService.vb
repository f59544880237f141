' Connects a POS screen to a customer-facing display. It holds display settings and a
' CustomerDisplaySaleSession that is created on demand and driven by the sale methods. Settings
' come from a per-POS repository when built through the public constructors, or from a settings
' file when built through FromSettingsPath. Each reload or dialog edit bumps settingsVersion, so
' EnsureSession rebuilds the session with the newer settings once no sale is active.
' SyncFromModernPosState reads a POS state object by reflection and rebuilds the displayed sale
' from its Lines. Session events are re-raised from this service, and Dispose tears the session
' down.
Imports System.IO
Imports ElveTra.CustomerDisplay

Namespace Services
    Public Class CustomerDisplayPosService
        Implements IDisposable

        ''' <summary>
        ''' Set only in file mode; database mode leaves it Nothing and never reads it.
        ''' </summary>
        Private ReadOnly settingsPath As String
        ''' <summary>
        ''' Set only in database mode, already trimmed, and used as the repository key and in the
        ''' temp file name.
        ''' </summary>
        Private ReadOnly posId As String
        Private ReadOnly legacyPolePort As Integer
        Private ReadOnly repository As CustomerDisplayPosSettingsRepository
        ''' <summary>
        ''' Chooses the settings source for ReloadSettings, SaveSettings and OpenSettings.
        ''' </summary>
        Private ReadOnly useDatabaseSettings As Boolean
        Private settings As CustomerDisplaySettings
        Private saleSession As CustomerDisplaySaleSession
        ''' <summary>
        ''' Counts settings changes; compared with sessionSettingsVersion to decide whether the
        ''' session is stale.
        ''' </summary>
        Private settingsVersion As Integer
        ''' <summary>
        ''' -1 means no session was built from any settings; real versions start at 1 after the
        ''' constructor's ReloadSettings.
        ''' </summary>
        Private sessionSettingsVersion As Integer = -1
        Private disposed As Boolean

        Public Event DisplayError As EventHandler(Of DisplayErrorEventArgs)
        Public Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs)
        Public Event TotalsChanged As EventHandler(Of CustomerDisplaySaleTotalsChangedEventArgs)

        ''' <summary>
        ''' POS id comes from SafeCurrentPosId, which yields an empty id if reading it throws.
        ''' </summary>
        Public Sub New()
            Me.New(SafeCurrentPosId())
        End Sub

        Public Sub New(posId As String)
            Me.New(posId, 0, New CustomerDisplayPosSettingsRepository())
        End Sub

        Public Sub New(posId As String, legacyPolePort As Integer)
            Me.New(posId, legacyPolePort, New CustomerDisplayPosSettingsRepository())
        End Sub

        ''' <summary>
        ''' A Nothing repository is replaced with a new one. Settings load immediately, so
        ''' CurrentSettings is populated once construction finishes.
        ''' </summary>
        Public Sub New(posId As String, legacyPolePort As Integer, repository As CustomerDisplayPosSettingsRepository)
            Me.posId = NormalizePosId(posId)
            Me.legacyPolePort = legacyPolePort
            Me.repository = If(repository, New CustomerDisplayPosSettingsRepository())
            Me.useDatabaseSettings = True
            ReloadSettings()
        End Sub

        Public Shared Function FromSettingsPath(settingsPath As String) As CustomerDisplayPosService
            Return New CustomerDisplayPosService(settingsPath, True)
        End Function

        ''' <summary>
        ''' Private file-backed constructor reached only through FromSettingsPath; repository and
        ''' posId stay unset.
        ''' </summary>
        Private Sub New(settingsPath As String, useFileSettings As Boolean)
            If String.IsNullOrWhiteSpace(settingsPath) Then
                Throw New ArgumentException("Settings path is required.", NameOf(settingsPath))
            End If

            Me.settingsPath = settingsPath
            Me.useDatabaseSettings = False
            ReloadSettings()
        End Sub

        Public ReadOnly Property CurrentSettings As CustomerDisplaySettings
            Get
                Return Me.settings
            End Get
        End Property

        Public ReadOnly Property CurrentTotals As CustomerDisplaySaleTotals
            Get
                ' Returns empty totals instead of Nothing when no sale method has created a
                ' session yet.
                If Me.saleSession Is Nothing Then
                    Return New CustomerDisplaySaleTotals()
                End If

                Return Me.saleSession.CurrentTotals
            End Get
        End Property

        ''' <summary>
        ''' In database mode, a load failure is logged and replaced by disabled settings, so
        ''' construction does not throw. File-mode errors from the store propagate. The version bump
        ''' makes the next EnsureSession outside an active sale rebuild the session.
        ''' </summary>
        Public Sub ReloadSettings()
            ThrowIfDisposed()
            If Me.useDatabaseSettings Then
                Try
                    Me.settings = Me.repository.LoadForRuntime(Me.posId)
                Catch ex As Exception
                    AppErrorLogger.LogException("CustomerDisplayPosService.ReloadSettings", ex, Nothing)
                    Me.settings = CustomerDisplayPosSettingsRepository.CreateDisabledSettings()
                End Try
            Else
                Me.settings = CustomerDisplaySettingsStore.LoadOrCreate(Me.settingsPath)
            End If
            Me.settingsVersion += 1
        End Sub

        ''' <summary>
        ''' Persists the in-memory settings without bumping settingsVersion, so the running session
        ''' is left as is.
        ''' </summary>
        Public Sub SaveSettings()
            ThrowIfDisposed()
            If Me.useDatabaseSettings Then
                Me.repository.Save(Me.posId, Me.settings, SafeCurrentUserId())
            Else
                CustomerDisplaySettingsStore.Save(Me.settingsPath, Me.settings)
            End If
        End Sub

        ''' <summary>
        ''' Returns True only when the dialog closes with OK. The dialog edits a file path, so
        ''' database mode stages the settings in a temp file, saves the edited result to the
        ''' repository, and removes the temp file in Finally whatever the outcome. File mode edits
        ''' settingsPath directly.
        ''' </summary>
        Public Function OpenSettings(owner As IWin32Window) As Boolean
            ThrowIfDisposed()

            If Me.useDatabaseSettings Then
                If String.IsNullOrWhiteSpace(Me.posId) Then
                    Throw New InvalidOperationException("POS ID is required to configure customer display settings.")
                End If

                Dim tempPath As String = BuildTempSettingsPath(Me.posId)
                ' When no settings are loaded, the dialog starts from defaults built from
                ' legacyPolePort (0 unless given).
                CustomerDisplaySettingsStore.Save(tempPath, If(Me.settings, CustomerDisplayPosSettingsRepository.CreateDefaultForLegacyPole(Me.legacyPolePort)))
                Try
                    Using form As New FrmCustomerDisplaySettings(tempPath)
                        If form.ShowDialog(owner) <> DialogResult.OK Then
                            Return False
                        End If

                        Me.settings = form.CurrentSettings
                        Me.repository.Save(Me.posId, Me.settings, SafeCurrentUserId())
                        Me.settingsVersion += 1
                        Return True
                    End Using
                Finally
                    ' Delete failures are swallowed so they cannot replace the dialog's return
                    ' value or an exception already in flight.
                    Try
                        If File.Exists(tempPath) Then
                            File.Delete(tempPath)
                        End If
                    Catch
                    End Try
                End Try
            End If

            Using form As New FrmCustomerDisplaySettings(Me.settingsPath)
                If form.ShowDialog(owner) <> DialogResult.OK Then
                    Return False
                End If

                Me.settings = form.CurrentSettings
                CustomerDisplaySettingsStore.Save(Me.settingsPath, Me.settings)
                Me.settingsVersion += 1
                Return True
            End Using
        End Function

        ''' <summary>
        ''' EnsureSession may first replace an idle, stale session before the sale starts.
        ''' </summary>
        Public Sub BeginSale()
            ThrowIfDisposed()
            EnsureSession()
            Me.saleSession.BeginSale()
        End Sub

        ''' <summary>
        ''' Rebuilds the whole displayed sale on every call rather than applying changes. Any
        ''' property missing from state or a line reads as empty text or zero.
        ''' </summary>
        Public Sub SyncFromModernPosState(state As Object)
            ThrowIfDisposed()
            EnsureSession()

            Dim linesValue As Object = GetPropertyValue(state, "Lines")
            Dim linesEnumerable As IEnumerable = TryCast(linesValue, IEnumerable)

            ' A Nothing state, or Lines that are missing or not enumerable, leaves the display
            ' with an empty sale.
            If state Is Nothing OrElse linesEnumerable Is Nothing Then
                Me.saleSession.BeginSale(True)
                Return
            End If

            Dim lines = New List(Of Object)()
            For Each line In linesEnumerable
                If line IsNot Nothing Then
                    lines.Add(line)
                End If
            Next

            ' Only Nothing entries were present, which is treated the same as no lines.
            If lines.Count = 0 Then
                Me.saleSession.BeginSale(True)
                Return
            End If

            ' Orders lines by numeric LineId. A missing or non-numeric LineId counts as 0, so such
            ' lines sort before positive ids. List.Sort does not keep the input order of equal
            ' keys.
            lines.Sort(Function(left, right) SafeDecimal(GetPropertyValue(left, "LineId")).CompareTo(SafeDecimal(GetPropertyValue(right, "LineId"))))

            Me.saleSession.BeginSale(True)
            For Each posLine In lines
                If posLine Is Nothing Then
                    Continue For
                End If

                Dim itemCode As String = SafeText(GetPropertyValue(posLine, "ItemCode"))
                Dim barcode As String = SafeText(GetPropertyValue(posLine, "Barcode"))
                Dim sourceBarcode As String = SafeText(GetPropertyValue(posLine, "SourceBarcode"))
                Dim displayName As String = SafeText(GetPropertyValue(posLine, "DisplayName"))
                Dim quantity As Decimal = SafeDecimal(GetPropertyValue(posLine, "Quantity"))
                Dim discountAmount As Decimal = SafeDecimal(GetPropertyValue(posLine, "DiscountAmount"))
                ' Barcode falls back to SourceBarcode, and the name falls back to the item code.
                ' The discount takes the sign of the quantity: quantity -2 with discount 5 or -5
                ' gives -5, and quantity 3 with discount -5 gives 5.
                Dim displayItem As New CustomerDisplaySaleItem With {
                    .ItemCode = itemCode,
                    .Barcode = If(String.IsNullOrWhiteSpace(barcode), sourceBarcode, barcode),
                    .ItemName = If(String.IsNullOrWhiteSpace(displayName), .ItemCode, displayName),
                    .Quantity = quantity,
                    .UnitPrice = SafeDecimal(GetPropertyValue(posLine, "UnitPrice")),
                    .DiscountAmount = If(quantity < 0D, -Math.Abs(discountAmount), Math.Abs(discountAmount)),
                    .TaxAmount = SafeDecimal(GetPropertyValue(posLine, "VatAmount"))
                }

                Me.saleSession.AddItem(displayItem)
            Next

            ' The bill discount is clamped at zero, so -10 becomes 0 and 12.5 stays 12.5.
            Me.saleSession.SetSaleDiscount(Math.Max(0D, SafeDecimal(GetPropertyValue(state, "BillDiscountAmount"))))
        End Sub

        Public Sub SetPayment(paidAmount As Decimal)
            ThrowIfDisposed()
            EnsureSession()
            Me.saleSession.SetPayment(paidAmount)
        End Sub

        ''' <summary>
        ''' Does not create a session; with none yet, there is nothing to complete.
        ''' </summary>
        Public Sub CompleteSale()
            ThrowIfDisposed()
            If Me.saleSession IsNot Nothing Then
                Me.saleSession.CompleteSale()
            End If
        End Sub

        Public Sub CancelSale()
            ThrowIfDisposed()
            If Me.saleSession IsNot Nothing Then
                Me.saleSession.CancelSale()
            End If
        End Sub

        ''' <summary>
        ''' Writes straight to the session's adapter, bypassing the sale item list.
        ''' </summary>
        Public Sub ShowMessage(line1 As String, Optional line2 As String = "")
            ThrowIfDisposed()
            EnsureSession()
            Me.saleSession.Adapter.ShowMessage(line1, line2)
        End Sub

        Private Sub EnsureSession()
            ' In VB, Not binds before AndAlso, and AndAlso before OrElse. So a rebuild happens
            ' when there is no session, or when no sale is active and the versions differ. A stale
            ' session keeps running through an active sale and is swapped out at the first call
            ' after it ends.
            If Me.saleSession Is Nothing OrElse Not Me.saleSession.IsSaleActive AndAlso Me.sessionSettingsVersion <> Me.settingsVersion Then
                CreateSession()
            End If
        End Sub

        ''' <summary>
        ''' The old session is torn down before its replacement subscribes, so only one session
        ''' forwards events. The adapter is told not to show the total after each added item.
        ''' </summary>
        Private Sub CreateSession()
            DisposeSession()
            Dim adapterOptions As New CustomerDisplaySaleAdapterOptions() With {
                .ShowTotalAfterItemAdded = False
            }
            Me.saleSession = New CustomerDisplaySaleSession(Me.settings, adapterOptions)
            Me.sessionSettingsVersion = Me.settingsVersion
            AddHandler Me.saleSession.DisplayError, AddressOf SessionDisplayError
            AddHandler Me.saleSession.StateChanged, AddressOf SessionStateChanged
            AddHandler Me.saleSession.TotalsChanged, AddressOf SessionTotalsChanged
        End Sub

        ''' <summary>
        ''' Handlers are removed before Dispose so events raised while the old session shuts down
        ''' are not forwarded. Resetting the version to -1 marks that no session exists.
        ''' </summary>
        Private Sub DisposeSession()
            If Me.saleSession Is Nothing Then
                Return
            End If

            RemoveHandler Me.saleSession.DisplayError, AddressOf SessionDisplayError
            RemoveHandler Me.saleSession.StateChanged, AddressOf SessionStateChanged
            RemoveHandler Me.saleSession.TotalsChanged, AddressOf SessionTotalsChanged
            Me.saleSession.Dispose()
            Me.saleSession = Nothing
            Me.sessionSettingsVersion = -1
        End Sub

        ''' <summary>
        ''' Logs with the exception when one is attached, otherwise as a warning. The event is
        ''' forwarded even when e is Nothing.
        ''' </summary>
        Private Sub SessionDisplayError(sender As Object, e As DisplayErrorEventArgs)
            If e IsNot Nothing Then
                If e.Exception IsNot Nothing Then
                    AppErrorLogger.LogException("CustomerDisplayPosService", e.Exception, e.Message)
                Else
                    AppErrorLogger.LogWarning("CustomerDisplayPosService", e.Message)
                End If
            End If
            RaiseEvent DisplayError(Me, e)
        End Sub

        Private Sub SessionStateChanged(sender As Object, e As DisplayStateChangedEventArgs)
            RaiseEvent StateChanged(Me, e)
        End Sub

        Private Sub SessionTotalsChanged(sender As Object, e As CustomerDisplaySaleTotalsChangedEventArgs)
            RaiseEvent TotalsChanged(Me, e)
        End Sub

        Private Sub ThrowIfDisposed()
            If Me.disposed Then
                Throw New ObjectDisposedException(GetType(CustomerDisplayPosService).FullName)
            End If
        End Sub

        ''' <summary>
        ''' Any exception while reading Code.pos_id yields an empty id rather than failing
        ''' construction.
        ''' </summary>
        Private Shared Function SafeCurrentPosId() As String
            Try
                Return NormalizePosId(Code.pos_id)
            Catch
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Used only as the user id passed to repository saves; failure or Nothing gives an empty
        ''' string.
        ''' </summary>
        Private Shared Function SafeCurrentUserId() As String
            Try
                Return If(Code.usr_id, String.Empty).Trim()
            Catch
                Return String.Empty
            End Try
        End Function

        Private Shared Function NormalizePosId(value As String) As String
            Return If(value, String.Empty).Trim()
        End Function

        ''' <summary>
        ''' Looks up a public property by exact name on the runtime type. A Nothing instance, an
        ''' unknown name or a getter exception all return Nothing, which the Safe helpers turn into
        ''' empty or zero.
        ''' </summary>
        Private Shared Function GetPropertyValue(instance As Object, propertyName As String) As Object
            Try
                If instance Is Nothing OrElse String.IsNullOrWhiteSpace(propertyName) Then
                    Return Nothing
                End If

                Dim prop = instance.GetType().GetProperty(propertyName)
                If prop Is Nothing Then
                    Return Nothing
                End If

                Return prop.GetValue(instance, Nothing)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' DBNull and Nothing give an empty string, and other values are converted and trimmed, so
        ''' " A1 " becomes "A1".
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then
                    Return String.Empty
                End If

                Return Convert.ToString(value).Trim()
            Catch
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Converts with the current culture. A string "12.5" gives 12.5 where the culture uses a
        ''' dot, and "abc" or DBNull gives 0.
        ''' </summary>
        Private Shared Function SafeDecimal(value As Object) As Decimal
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then
                    Return 0D
                End If

                Return Convert.ToDecimal(value)
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' A POS id "POS/01" becomes "pos-POS_01-customer-display.json" under a
        ''' PrisaVexCustomerDisplay folder in the user temp path. An empty id becomes "unknown". The
        ''' same id always maps to the same file.
        ''' </summary>
        Private Shared Function BuildTempSettingsPath(currentPosId As String) As String
            Dim safePosId As String = NormalizePosId(currentPosId)
            If safePosId.Length = 0 Then
                safePosId = "unknown"
            End If

            For Each invalidChar As Char In Path.GetInvalidFileNameChars()
                safePosId = safePosId.Replace(invalidChar, "_"c)
            Next

            Dim tempRoot As String = Path.Combine(Path.GetTempPath(), "PrisaVexCustomerDisplay")
            If Not Directory.Exists(tempRoot) Then
                Directory.CreateDirectory(tempRoot)
            End If

            Return Path.Combine(tempRoot, "pos-" & safePosId & "-customer-display.json")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Safe to call repeatedly: later calls return at once. With disposing False the session is
        ''' left alone and only the flag is set.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Me.disposed Then
                Return
            End If

            If disposing Then
                DisposeSession()
            End If

            Me.disposed = True
        End Sub
    End Class
End Namespace
