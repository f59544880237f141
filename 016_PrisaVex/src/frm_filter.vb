''' <summary>
''' Presents a searchable item picker that narrows the shared ItemMasterList and binds the result to
''' Grid. The list is narrowed first by the price_code and locn conditions found in
''' Filter_Parameters, then by the text in TextBox1. FilterGrid runs once when the form is shown and
''' again on every change to TextBox1, rebinding the grid and reapplying the column layout each
''' time. Keys are routed between the two controls: characters typed in the grid go to TextBox1, and
''' arrow keys move focus to the grid. Enter, a double-click or LinkLabel2 set DialogResult to OK,
''' while Escape or LinkLabel3 set it to Cancel.
''' </summary>
Public Class frm_filter
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Pen that OnPaint uses to draw the form's dark gray border, 1.5 pixels wide.
    ''' </summary>
    Public Property MyPen As New Pen(New System.Drawing.SolidBrush(Color.DarkGray), 1.5)
    Public Property Selected_cell As DataGridViewCell
    ''' <summary>
    ''' Read by FilterGrid, which acts only on price_code and locn conditions whose value is in
    ''' single quotes and ignores any other text here.
    ''' </summary>
    Public Property Filter_Parameters As String

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws around the area being repainted; after the Refresh in PictureBox1_MouseMove, that
        ' area is the whole client area, so the border follows the new size.
        e.Graphics.DrawRectangle(MyPen, e.ClipRectangle)
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = MouseButtons.Left Then
            ' The new width and height are the cursor's client coordinates: a cursor at (400, 300)
            ' gives a 400 by 300 form while the left button is held.
            Me.Size = New Size(Me.PointToClient(MousePosition).X, Me.PointToClient(MousePosition).Y)
            Me.Refresh()
        End If
    End Sub

    Private Sub Grid_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Grid.KeyDown
        ' Marking Enter handled stops the grid's default move to the next row, so the current row
        ' stays on the item that was picked.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        End If
    End Sub

    Private Sub Grid_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Grid.KeyPress
        ''''''''''''system must focus on textbox for direct writings'''''''''''''''''''''''''''
        TextBox1.Focus()
        ' Focus moves before the character is forwarded, so it is handled while TextBox1 has
        ' focus.
        Code.SendKeyAsText(e.KeyChar)
    End Sub

    Private Sub FilterGrid(vl As String)
        Try
            Dim filtertext = (vl)
            ' With no master list the grid is left as it is rather than cleared.
            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then Return
            filtertext = (If(filtertext, "")).Trim().ToLowerInvariant()

            ' Start from your master collection
            Dim source As IEnumerable(Of LanriDex.Inventory.ItemMasterModel) = ItemMasterList

            ' APPLY PARAMETER FILTERS FIRST (before name/code search)
            ' Handle filter parameters like "WHERE price_code = 'PC-A' AND locn = '1'"
            If Not String.IsNullOrWhiteSpace(Filter_Parameters) Then
                Dim params = Filter_Parameters.Trim()

                ' Parse WHERE clause parameters
                If params.ToLower().Contains("price_code") Then
                    ' The match ignores case, so a value of 'pc-a' keeps items whose PriceCode is
                    ' "PC-A"; items with no PriceCode are always dropped.
                    Dim priceCodeValue = ExtractValue(params, "price_code")
                    source = source.Where(Function(x) x.PriceCode IsNot Nothing AndAlso x.PriceCode.Equals(priceCodeValue, StringComparison.OrdinalIgnoreCase))
                End If

                If params.ToLower().Contains("locn") Then
                    ' The key test is a plain substring check on the lowered parameters, so any
                    ' text containing locn turns this filter on.
                    Dim locnValue = ExtractValue(params, "locn")
                    source = source.Where(Function(x) x.Locn IsNot Nothing AndAlso x.Locn.Equals(locnValue, StringComparison.OrdinalIgnoreCase))
                End If
            End If

            ' APPLY SEARCH FILTER (if filtertext is not empty)
            If filtertext <> "" Then
                ' An item stays if any one of the five fields contains the lowered search text,
                ' for example "ab" matches a Barcode "XAB1" or a Name "Abc".
                source = source.Where(Function(x) x IsNot Nothing AndAlso (
                    (Not String.IsNullOrEmpty(x.Barcode) AndAlso x.Barcode.ToLower().Contains(filtertext)) OrElse
                    (Not String.IsNullOrEmpty(x.Name) AndAlso x.Name.ToLower().Contains(filtertext)) OrElse
                    (Not String.IsNullOrEmpty(x.ArDescr) AndAlso x.ArDescr.ToLower().Contains(filtertext)) OrElse
                    (Not String.IsNullOrEmpty(x.Descr) AndAlso x.Descr.ToLower().Contains(filtertext)) OrElse
                    (Not String.IsNullOrEmpty(x.Code) AndAlso x.Code.ToLower().Contains(filtertext))
                ))
            End If

            ' Materialize once and bind
            Dim filtered As List(Of LanriDex.Inventory.ItemMasterModel) = source.ToList()

            ' Columns are created from the model's properties when the list is bound, which is why
            ' ConfigureColumns has to run after this.
            Grid.AutoGenerateColumns = True
            Grid.DataSource = filtered

            ' Keep our preferred columns/order
            ConfigureColumns()

            ' UX: jump to first row when results arrive
            If Grid.Rows.Count > 0 Then
                Grid.ClearSelection()

                ' Select first visible column in first row
                Dim firstVisibleColumn = Grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
                If firstVisibleColumn IsNot Nothing Then
                    ' CurrentCell must be a visible cell or the grid throws, and ConfigureColumns
                    ' has just hidden most columns, so the first visible one is looked up.
                    Grid.CurrentCell = Grid.Rows(0).Cells(firstVisibleColumn.Index)
                End If
                Grid.Rows(0).Selected = True
            End If

        Catch ex As Exception
            MsgBox("FilterGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Helper method to extract values from WHERE clauses
    Private Function ExtractValue(text As String, field As String) As String
        Try
            ' Extract value between single quotes after field name
            ' Handles: field = 'value' or field='value'
            Dim pattern As String = field & "\s*=\s*'([^']*)'"
            ' For the field price_code and the text "price_code='b2'", group 1 captures b2; spaces
            ' around the equals sign are allowed.
            Dim match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            If match.Success Then
                Return match.Groups(1).Value
            End If

            ' With no quoted value after the field, the empty string becomes the value that
            ' FilterGrid compares against.
            Return ""
        Catch
            Return ""
        End Try
    End Function

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        FilterGrid(TextBox1.Text)
    End Sub

    Private Sub frm_filter_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Try
            ' An empty list returns before binding, so the grid stays unfilled and TextBox1 does
            ' not get focus.
            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then Return

            ' Bind the master list with the filter parameters and any prefilled search text
            ' applied; FilterGrid also sets up the columns.
            FilterGrid(TextBox1.Text)

            TextBox1.Focus()
            ' The caret goes to the end so typing adds to any prefilled search text instead of
            ' replacing it.
            TextBox1.SelectionStart = TextBox1.Text.Length

        Catch ex As Exception
            MsgBox("frm_filter_Shown: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ConfigureColumns()
        If Grid.Columns.Count = 0 Then Exit Sub
        ' Every column is hidden first, then only the whitelisted ones below are shown, so new
        ' model properties stay hidden.
        For Each col As DataGridViewColumn In Grid.Columns
            col.Visible = False
        Next
        ' A language id of 1 shows the Name column; any other id shows ArDescr instead.
        If default_language_master_id = 1 Then
            If Grid.Columns.Contains("Name") Then Grid.Columns("Name").Visible = True
        Else
            If Grid.Columns.Contains("ArDescr") Then Grid.Columns("ArDescr").Visible = True
        End If
        If Grid.Columns.Contains("Barcode") Then Grid.Columns("Barcode").Visible = True
        If Grid.Columns.Contains("Unit") Then Grid.Columns("Unit").Visible = True
        If Grid.Columns.Contains("Factor") Then Grid.Columns("Factor").Visible = True
        ' In a single-line If, both statements after the colon depend on the Contains test.
        If Grid.Columns.Contains("UnitPrice") Then Grid.Columns("UnitPrice").HeaderText = "Price" : Grid.Columns("UnitPrice").Visible = True
        If Grid.Columns.Contains("OnHand") Then Grid.Columns("OnHand").HeaderText = "On Hand" : Grid.Columns("OnHand").Visible = True
    End Sub

    Private Sub frm_filter_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Up and Down hand focus to the grid so the arrows move through the result rows.
            Case Keys.Up, Keys.Down
                Grid.Focus()
            Case Keys.Enter, Keys.Escape
                ' Setting DialogResult on a form shown modally closes it with that result.
                If e.KeyCode = Keys.Escape Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                ElseIf e.KeyCode = Keys.Enter Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Case Else
                ' Any other key sends focus back to TextBox1 so the search can go on.
                TextBox1.Focus()
        End Select
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the item master form for the business type, 7 or 1, or the general one for any
        ' other value, and waits until it closes.
        Select Case Business_type
            Case 7
                Dim ff As New Item_Master_Pharmacy
                ff.ShowDialog()
            Case 1
                Dim ff As New item_master_stationary
                ff.ShowDialog()
            Case Else
                Dim ff As New Item_Master_prod
                ff.ShowDialog()
        End Select
    End Sub

    Private Sub Grid_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Grid.DoubleClick
        Try
            ' Setting OK closes a modal form, leaving the double-clicked row as the grid's current
            ' row.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch
        End Try
    End Sub
End Class
