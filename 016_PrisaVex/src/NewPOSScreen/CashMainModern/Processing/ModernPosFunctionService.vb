' Loads the point-of-sale function buttons set up for one POS terminal from the database, and
' falls back to a fixed built-in set when the terminal ID cannot be resolved, the connection is
' not open, no usable rows come back, or anything throws. Each outcome writes a readable note into
' one status field, which callers read afterwards through LastStatusMessage. Shortcut strings from
' database rows, from key events and from lookups all pass through one normalizer, so matching
' compares a single canonical "Ctrl+Alt+Shift+KEY" form.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosFunctionService
        Implements IModernPosFunctionService

        ''' <summary>
        ''' Overwritten on every LoadFunctions call, so it describes only the most recent load; the
        ''' shortcut methods never touch it.
        ''' </summary>
        Private lastStatus As String = ""

        Public ReadOnly Property LastStatusMessage As String Implements IModernPosFunctionService.LastStatusMessage
            Get
                Return lastStatus
            End Get
        End Property

        ''' <summary>
        ''' Returns either the database-backed list or the default list, never Nothing, and sets
        ''' lastStatus to explain which path was taken.
        ''' </summary>
        Public Function LoadFunctions(session As ModernPosSessionContext) As List(Of ModernPosFunctionModel) Implements IModernPosFunctionService.LoadFunctions
            Dim functions As New List(Of ModernPosFunctionModel)
            lastStatus = ""

            Try
                Dim posId = ResolvePosId(session)
                ' Zero or negative IDs count as unavailable, including a non-positive value that
                ' ResolvePosId took from the global fallback.
                If posId <= 0 Then
                    lastStatus = "POS function setup skipped because POS ID is not available."
                    Return BuildDefaultFunctions()
                End If

                ' The inner query folds duplicate pos_functions rows per function into one row and
                ' keeps the smallest sort, with a null sort counted as 1000; e.g. sorts NULL and
                ' 15 give 15. The inner join drops functions that have no master row.
                Dim q As String = "
SELECT 
    pf.pos_id,
    pm.function_id,
    pm.function_en_name,
    pm.function_ar_name,
    pm.short_cut_key,
    pm.forecolor,
    pm.backcolor,
    pm.font_size,
    pm.font_name,
    pf.sort
FROM pos_function_master pm
INNER JOIN
(
    SELECT 
        pos_id,
        function_id,
        MIN(ISNULL(sort,1000)) AS sort
    FROM pos_functions
    WHERE pos_id = @pos_id
    GROUP BY pos_id, function_id
) pf ON pm.function_id = pf.function_id
ORDER BY pf.sort, pm.function_id"

                Using cn As SqlConnection = Code.GetConnection(60)
                    ' A missing or unopened connection is treated like a failure, and no query is
                    ' sent.
                    If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                        lastStatus = "POS function setup could not open the database connection."
                        Return BuildDefaultFunctions()
                    End If

                    Using cmd As New SqlCommand(q, cn)
                        cmd.CommandType = CommandType.Text
                        ' A timeout of zero means ADO.NET waits without limit for the query.
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@pos_id", SqlDbType.Int).Value = posId

                        Using reader As SqlDataReader = cmd.ExecuteReader
                            While reader.Read
                                ' Rows that fail to map or carry a non-positive ID are skipped one
                                ' at a time rather than aborting the load.
                                Dim fnc = CreateFunction(reader)
                                If fnc IsNot Nothing Then
                                    functions.Add(fnc)
                                End If
                            End While
                        End Using
                    End Using
                End Using

                ' Reached when the terminal has no setup rows or every row was rejected by
                ' CreateFunction.
                If functions.Count = 0 Then
                    lastStatus = "No POS function setup found for POS #" & posId.ToString & "; using modern default functions."
                    Return BuildDefaultFunctions()
                End If

                lastStatus = "Loaded " & functions.Count.ToString & " POS function(s) for POS #" & posId.ToString & "."
                ' Re-sorts in memory on the mapped Sort and FunctionId, so the order holds even
                ' where SafeInteger substituted 1000 for an unreadable sort.
                Return functions.OrderBy(Function(item) item.Sort).ThenBy(Function(item) item.FunctionId).ToList()

            Catch ex As Exception
                ' Any exception, including one raised while disposing the reader or connection,
                ' discards the partly built list and returns the defaults.
                lastStatus = "POS function setup failed: " & ex.Message
                Return BuildDefaultFunctions()
            End Try
        End Function

        ''' <summary>
        ''' Recognizes modifiers case-insensitively, drops duplicates, emits them in the fixed order
        ''' Ctrl, Alt, Shift, and uppercases the last non-modifier part; e.g. " shift+ctrl+d5 "
        ''' gives modifiers Shift and Ctrl and key "D5", then "5", so the result is "Ctrl+Shift+5".
        ''' </summary>
        Public Function NormalizeShortcutKey(shortcutText As String) As String Implements IModernPosFunctionService.NormalizeShortcutKey
            Try
                If String.IsNullOrWhiteSpace(shortcutText) Then Return ""

                Dim parts = shortcutText.Trim().Split("+"c)
                Dim modifiers As New List(Of String)
                Dim keyPart As String = ""

                For Each rawPart In parts
                    Dim part = (If(rawPart, "")).Trim()
                    ' Empty segments such as those in "Ctrl++" are ignored, so a plus key cannot
                    ' be expressed and that input yields "Ctrl".
                    If part.Length = 0 Then Continue For

                    Select Case part.ToUpperInvariant()
                        Case "CONTROL", "CTRL"
                            If Not modifiers.Contains("Ctrl") Then modifiers.Add("Ctrl")
                        Case "ALT"
                            If Not modifiers.Contains("Alt") Then modifiers.Add("Alt")
                        Case "SHIFT"
                            If Not modifiers.Contains("Shift") Then modifiers.Add("Shift")
                        Case Else
                            keyPart = part.ToUpperInvariant()
                    End Select
                Next

                ' keyPart is already uppercase here, which is why these checks compare against
                ' "ESCAPE" and "RETURN"; a literal "Esc" input stays "ESC".
                If keyPart = "ESCAPE" Then keyPart = "Esc"
                ' Turns the Keys enum names for the top-row digits, D0 to D9, into bare digits, so
                ' "D7" and "7" normalize alike.
                If keyPart.StartsWith("D", StringComparison.OrdinalIgnoreCase) AndAlso keyPart.Length = 2 AndAlso Char.IsDigit(keyPart(1)) Then
                    keyPart = keyPart.Substring(1)
                End If
                If keyPart = "RETURN" Then keyPart = "Enter"

                Dim normalized As New List(Of String)
                If modifiers.Contains("Ctrl") Then normalized.Add("Ctrl")
                If modifiers.Contains("Alt") Then normalized.Add("Alt")
                If modifiers.Contains("Shift") Then normalized.Add("Shift")
                If keyPart.Length > 0 Then normalized.Add(keyPart)

                Return String.Join("+", normalized.ToArray())
            Catch
                ' On any failure the trimmed raw text is returned, so callers still get a
                ' comparable string.
                Return (If(shortcutText, "")).Trim()
            End Try
        End Function

        ''' <summary>
        ''' Produces the same canonical form as stored shortcuts, so the result can be passed
        ''' directly to FindByShortcut.
        ''' </summary>
        Public Function BuildShortcutText(e As KeyEventArgs) As String Implements IModernPosFunctionService.BuildShortcutText
            Try
                If e Is Nothing Then Return ""

                Dim modifiers As New List(Of String)
                If e.Control Then modifiers.Add("Ctrl")
                If e.Alt Then modifiers.Add("Alt")
                If e.Shift Then modifiers.Add("Shift")

                ' Masking with Keys.KeyCode strips the modifier bits, leaving only the key's enum
                ' name; pressing Ctrl+R gives "R", and then "Ctrl+R".
                Dim keyName = (e.KeyCode And Keys.KeyCode).ToString()
                If keyName = "Escape" Then keyName = "Esc"
                If keyName.StartsWith("D", StringComparison.OrdinalIgnoreCase) AndAlso keyName.Length = 2 AndAlso Char.IsDigit(keyName(1)) Then
                    keyName = keyName.Substring(1)
                End If

                modifiers.Add(keyName)
                ' Running the joined text through the normalizer uppercases the key part, e.g.
                ' "Esc" becomes "ESC", matching how stored shortcuts are normalized.
                Return NormalizeShortcutKey(String.Join("+", modifiers.ToArray()))
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Both sides are normalized and compared ignoring case, so "ctrl+r" finds the default
        ''' Return entry stored as "Ctrl+R"; the first match in enumeration order wins.
        ''' </summary>
        Public Function FindByShortcut(functions As IEnumerable(Of ModernPosFunctionModel), shortcutText As String) As ModernPosFunctionModel Implements IModernPosFunctionService.FindByShortcut
            Dim normalizedShortcut = NormalizeShortcutKey(shortcutText)
            If String.IsNullOrWhiteSpace(normalizedShortcut) OrElse functions Is Nothing Then Return Nothing

            Return functions.FirstOrDefault(Function(item) item IsNot Nothing AndAlso
                                                         String.Equals(NormalizeShortcutKey(item.ShortcutText), normalizedShortcut, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' A missing column or an unconvertible value throws, and the catch turns that into Nothing
        ''' so the caller skips the row.
        ''' </summary>
        Private Function CreateFunction(reader As IDataRecord) As ModernPosFunctionModel
            Try
                Dim item As New ModernPosFunctionModel()
                item.FunctionId = SafeInteger(reader("function_id"))
                item.FunctionEnName = SafeText(reader("function_en_name"))
                item.FunctionArName = SafeText(reader("function_ar_name"))
                item.ShortcutText = NormalizeShortcutKey(SafeText(reader("short_cut_key")))
                item.ForeColor = ParseColorValue(reader("forecolor"))
                item.BackColor = ParseColorValue(reader("backcolor"))
                item.FontSize = SafeSingle(reader("font_size"))
                item.FontName = SafeText(reader("font_name"))
                ' The default of 1000 matches the ISNULL substitution in the query, so unsorted
                ' functions sort last either way.
                item.Sort = SafeInteger(reader("sort"), 1000)

                ' A null function_id becomes 0 through SafeInteger and is rejected here.
                If item.FunctionId <= 0 Then Return Nothing
                Return item
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds a new list on each call, so callers may change it freely; Arabic names, colors
        ''' and fonts keep the model's defaults.
        ''' </summary>
        Private Function BuildDefaultFunctions() As List(Of ModernPosFunctionModel)
            Return New List(Of ModernPosFunctionModel) From {
                New ModernPosFunctionModel With {.FunctionId = 5, .FunctionEnName = "Charge", .ShortcutText = "F6", .Sort = 10},
                New ModernPosFunctionModel With {.FunctionId = 3, .FunctionEnName = "Hold", .ShortcutText = "F8", .Sort = 20},
                New ModernPosFunctionModel With {.FunctionId = 4, .FunctionEnName = "Unhold", .ShortcutText = "F11", .Sort = 30},
                New ModernPosFunctionModel With {.FunctionId = 10, .FunctionEnName = "Return", .ShortcutText = "Ctrl+R", .Sort = 40},
                New ModernPosFunctionModel With {.FunctionId = 13, .FunctionEnName = "Reprint", .ShortcutText = "F10", .Sort = 50},
                New ModernPosFunctionModel With {.FunctionId = 18, .FunctionEnName = "Notes", .ShortcutText = "F9", .Sort = 60},
                New ModernPosFunctionModel With {.FunctionId = 39, .FunctionEnName = "Void", .ShortcutText = "Del", .Sort = 70}
            }
        End Function

        ''' <summary>
        ''' The session value wins only when it parses to a positive number; otherwise the global
        ''' value is returned as parsed, even if zero or negative.
        ''' </summary>
        Private Shared Function ResolvePosId(session As ModernPosSessionContext) As Integer
            Dim posId As Integer = 0

            If session IsNot Nothing AndAlso Integer.TryParse(If(session.PosId, "").Trim(), posId) AndAlso posId > 0 Then
                Return posId
            End If

            ' Reading the global value is wrapped so that an exception there gives 0 instead of
            ' ending the load.
            Try
                If Integer.TryParse(If(Code.pos_id, "").Trim(), posId) Then
                    Return posId
                End If
            Catch
            End Try

            Return 0
        End Function

        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Values that Convert.ToInt32 cannot handle, such as the text "abc", fall back to
        ''' defaultValue instead of throwing.
        ''' </summary>
        Private Shared Function SafeInteger(value As Object, Optional defaultValue As Integer = 0) As Integer
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
            Try
                Return Convert.ToInt32(value)
            Catch
                Return defaultValue
            End Try
        End Function

        Private Shared Function SafeSingle(value As Object) As Single
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
            Try
                Return Convert.ToSingle(value)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' A plain integer is read as an OLE color with red in the low byte, so 255 gives red; text
        ''' starting with "#" goes to FromHtml; otherwise only known color names such as "Red" are
        ''' accepted, and anything else, including malformed hex, yields Color.Empty.
        ''' </summary>
        Private Shared Function ParseColorValue(value As Object) As Color
            Dim text = SafeText(value)
            If text.Length = 0 Then Return Color.Empty

            Try
                Dim rgb As Integer
                If Integer.TryParse(text, rgb) Then Return ColorTranslator.FromOle(rgb)
                If text.StartsWith("#", StringComparison.OrdinalIgnoreCase) Then Return ColorTranslator.FromHtml(text)

                Dim namedColor = Color.FromName(text)
                If namedColor.IsKnownColor Then Return namedColor
            Catch
            End Try

            Return Color.Empty
        End Function
    End Class
End Namespace
