' Builds the cash-count form: on load it sets up the header selectors, then fills three tab
' sections from stored procedures. These are local cash denominations, foreign currencies and
' other payment methods. Each data row gets its own created input box, which is kept in an array
' that follows the row order. Each section's running total is written to TextBox19, TextBox9 or
' TextBox11, and those boxes' TextChanged handlers refresh the selected total depending on which
' tab is showing. Load runs in a fixed order, so the sections and the float id exist before
' fillall and RefreshSelectedTotal run.
Imports System.Data.SqlClient
Partial Public Class Cash_Deno
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' When False, Load calls init_shift(False) before anything else is filled.
    ''' </summary>
    Public From_Pos As Boolean


    ''' <summary>
    ''' Count boxes of the foreign-currency rows, where index i matches row i of CURR_MASTER;
    ''' pCList2 holds the matching value boxes.
    ''' </summary>
    Private pCList1() As Control
    Private pCList2() As Control


    ''' <summary>
    ''' Same pairing for the local cash rows, following the row order of denom_MASTER.
    ''' </summary>
    Private cashpCList1() As Control
    Private cashpCList2() As Control

    ''' <summary>
    ''' Amount boxes of the other-payment rows, one per payment_method row, with no separate value
    ''' column.
    ''' </summary>
    Private otherpCList1() As Control
    Private ParentControl As Control
    ''' <summary>
    ''' Filled by OTHERPAYMENT and read again by validation3 to know how many "pay" boxes to sum.
    ''' </summary>
    Private otherdataset As DataSet
    ''' <summary>
    ''' Container searched by name in validation3, so it must be the one that holds the "pay" boxes.
    ''' </summary>
    Private othertxtctrl As Control
    Private ParentControlother As Control
    ''' <summary>
    ''' Designer hosting skips the whole body, so no database calls happen at design time.
    ''' </summary>
    Private Sub Cash_Deno_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DesignMode Then
            Return
        End If
        ApplyResponsiveShellLayout()
        If From_Pos = False Then
            init_shift(False)
        End If
        checkpriv()
        cid.Text = usr_id
        cname.Text = user_name
        pid.Text = pos_id
        shifttxt.Text = shift_id
        ' The three section fillers run before the lookup lists and before fillall, so their
        ' controls and totals exist first.
        FILLFORIGN()
        fillcash()
        OTHERPAYMENT()
        fillids()
        fillposs()
        fillshifts()
        ' At this point TextBox19 only holds the zero total that fillcash just set, so
        ' txt_total_amt starts from that value.
        txt_total_amt.Text = TextBox19.Text
        CashKeys1.Attach(Me)
        CashKeys1.AllowCancel = False
        CashKeys1.AllowOK = False
        ' Read after the header fields are set, using the current shift_id.
        Float_ID = get_float_id()
        fillall()
        RefreshSelectedTotal()
    End Sub

    ''' <summary>
    ''' Returns float_id from the first float_master row of the current shift. It returns an empty
    ''' string when no row matches or when the query throws, after showing the error.
    ''' </summary>
    Public Function get_float_id() As String
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                Using cm As New SqlClient.SqlCommand("select top(1) float_id from float_master where shift_id=@shift_id", cn)
                    cm.Parameters.AddWithValue("@shift_id", shift_id)
                    Using dr = cm.ExecuteReader
                        If dr.Read Then
                            Return dr(0).ToString
                        End If
                    End Using
                End Using
            End Using
            Return ""
        Catch ex As Exception
            MsgBox("get_float_id: " & ex.Message, "get_float_id", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reloads the user selector from usermast in user_id order; on an error the list is left
    ''' cleared.
    ''' </summary>
    Public Sub fillids()
        Try
            cid.Items.Clear()
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                Using cm As New SqlClient.SqlCommand("select user_id from usermast order by user_id", cn)
                    Using dr = cm.ExecuteReader
                        While dr.Read
                            cid.Items.Add(dr.GetValue(0))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "fillids", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub fillposs()
        Try
            pid.Items.Clear()
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                Using cm As New SqlClient.SqlCommand("select pos_id from posmaster order by pos_id", cn)
                    Using dr = cm.ExecuteReader
                        While dr.Read
                            pid.Items.Add(dr.GetValue(0))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "fillposs", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub fillshifts()
        Try
            shifttxt.Items.Clear()
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                Using cm As New SqlClient.SqlCommand("select shiftid from shift_master order by shiftid", cn)
                    Using dr = cm.ExecuteReader
                        While dr.Read
                            shifttxt.Items.Add(dr.GetValue(0))
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "fillshifts", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Reads column index 36 of the first PosUserRights row. A zero there hides Button4 and Button5
    ''' and locks the user, POS, shift and date selectors, while the white back colour keeps the
    ''' locked fields looking like normal input.
    ''' </summary>
    Public Sub checkpriv()
        If UserDataSet.Tables("PosUserRights").Rows(0).Item(36) = 0 Then
            Button4.Visible = False
            Button5.Visible = False
            cid.Enabled = False
            cid.BackColor = Color.White
            pid.Enabled = False
            pid.BackColor = Color.White
            shifttxt.Enabled = False
            shifttxt.BackColor = Color.White
            DateTimePicker1.Enabled = False
            DateTimePicker1.BackColor = Color.White

        End If
    End Sub
    ''' <summary>
    ''' KeyPress filter for the local cash counts: only digits and control keys such as Backspace
    ''' get through, so counts stay whole numbers.
    ''' </summary>
    Private Sub txt2_kee(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' KeyPress filter that allows digits plus a single decimal point. A second "." is rejected
    ''' unless the current selection contains the existing dot, which typing will replace. For
    ''' example, "12.5" with ".5" selected accepts "." and gives "12.", but with nothing selected it
    ''' is refused.
    ''' </summary>
    Private Sub txt3_kee(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then

            If e.KeyChar = "." Then
                Dim currentTextBox = TryCast(sender, TextBox)
                ' A non-TextBox sender leaves the key unhandled, so the dot passes through.
                If currentTextBox Is Nothing Then Return

                If currentTextBox.SelectedText IsNot Nothing AndAlso
                   currentTextBox.SelectedText.Contains(".") Then
                    Return
                End If
                e.Handled = currentTextBox.Text.Contains(".")

            Else
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the foreign-currency section: it resets TextBox9 to a zero amount, loads every
    ''' currency, and creates a label, a count box and a value box for each one.
    ''' </summary>
    Public Sub FILLFORIGN()
        Try

            TextBox9.Text = Currency(0, False)
            Using cn = GetConnection(60)
                Using cm As New SqlCommand("DENO_CURR_search", cn)

                    cm.CommandType = CommandType.StoredProcedure

                    ' Empty search values are passed for every filter of DENO_CURR_search.
                    cm.Parameters.AddWithValue("@ID", "")

                    cm.Parameters.AddWithValue("@CODE", "")

                    cm.Parameters.AddWithValue("@name", "")


                    Using adp As New SqlDataAdapter(cm)

                        ' The dataset is cleared first so a repeated call does not add the same
                        ' currency rows again.
                        pDataset.Clear()

                        adp.Fill(pDataset, "CURR_MASTER")
                    End Using
                End Using
            End Using
            Dim dt As DataTable = pDataset.Tables("CURR_MASTER")

            Dim i As Integer


            ParentControl = PrepareRowsGrid(TabPage2, "ForeignCurrencyRowsRoot", False)
            txtctrl = ParentControl
            ' With no currencies the arrays become zero-length instead of keeping the controls
            ' from an earlier fill.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                pCList1 = New Control() {}
                pCList2 = New Control() {}
                Exit Sub
            End If

            ReDim pCList1(0 To dt.Rows.Count - 1)
            ReDim pCList2(0 To dt.Rows.Count - 1)

            For i = 0 To dt.Rows.Count - 1
                Dim x As New TextBox
                Dim y As New Label
                Dim multy As New Label
                Dim eql As New Label
                Dim eq As New TextBox
                ' The label shows column 0 followed by column 3 in brackets.
                y.Text = dt.Rows(i).Item(0).ToString & " (" & dt.Rows(i).Item(3).ToString & ")"
                multy.Text = "X"
                eql.Text = "="
                ' The index suffix in each name ties the control back to its row i.
                eq.Name = "VAL" & i
                y.Name = "lbl" & i
                x.Name = "FTXT" & i
                x.Text = "0"
                eq.Text = Currency(0, False)

                pCList1(i) = x
                pCList2(i) = eq
                ' Count boxes accept decimals through txt3_kee and run validation when focus
                ' leaves.
                AddHandler x.Leave, AddressOf validation
                AddHandler x.KeyPress, AddressOf txt3_kee
                AttachRowInputHandlers(x)

                AddDenominationRow(ParentControl, i, y, multy, x, eql, eq)


            Next
        Catch ex As Exception
            MsgBox(ex.Message, "FILLFORIGN", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the local cash section for Default_Currency_Code in the same shape as the foreign
    ''' one. Here, though, count boxes accept whole numbers only, and their labels show column 0
    ''' alone.
    ''' </summary>
    Public Sub fillcash()
        Try

            TextBox19.Text = Currency(0, False)
            Using cn = GetConnection(60)
                Using cm As New SqlCommand("denom_master_search", cn)

                    cm.CommandType = CommandType.StoredProcedure

                    cm.Parameters.AddWithValue("@CODE", "")

                    cm.Parameters.AddWithValue("@name", "")
                    cm.Parameters.AddWithValue("@curr_code", Default_Currency_Code)


                    Using adp As New SqlDataAdapter(cm)

                        ' Cleared for the same reason as pDataset: a reload must not duplicate
                        ' denomination rows.
                        cashdataset.Clear()

                        adp.Fill(cashdataset, "denom_MASTER")
                    End Using
                End Using
            End Using
            Dim dt As DataTable = cashdataset.Tables("denom_MASTER")

            Dim i As Integer

            ParentControlcash = PrepareRowsGrid(TabPage1, "LocalCurrencyRowsRoot", True)
            cashtxtctrl = ParentControlcash
            ' An empty denomination list leaves both cash arrays zero-length.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                cashpCList1 = New Control() {}
                cashpCList2 = New Control() {}
                Exit Sub
            End If

            ReDim cashpCList1(0 To dt.Rows.Count - 1)
            ReDim cashpCList2(0 To dt.Rows.Count - 1)

            For i = 0 To dt.Rows.Count - 1
                Dim x As New TextBox
                Dim y As New Label
                Dim multy As New Label
                Dim eql As New Label
                Dim eq As New TextBox
                y.Text = dt.Rows(i).Item(0).ToString
                multy.Text = "X"
                eql.Text = "="
                eq.Name = "VALC" & i
                x.Name = "Cash" & i
                y.Name = "lblc" & i
                x.Text = "0"
                eq.Text = Currency(0, False)

                cashpCList1(i) = x
                cashpCList2(i) = eq
                AddHandler x.Leave, AddressOf validation2
                AddHandler x.KeyPress, AddressOf txt2_kee

                AttachRowInputHandlers(x)
                ' Only cash count boxes also subscribe to TabStopChanged.
                AddHandler x.TabStopChanged, AddressOf TextBox1_TabStopChanged
                AddDenominationRow(ParentControlcash, i, y, multy, x, eql, eq)


            Next
        Catch ex As Exception
            MsgBox(ex.Message, "fillcash", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Leave handler for the payment boxes. Non-numeric text is reset to 0 and focus returns to the
    ''' box. Otherwise every "pay" box is looked up by name under othertxtctrl and the sum is
    ''' written to TextBox11. For example, "10.50" and "5" give 15.5, which is passed to Currency.
    ''' </summary>
    Public Sub validation3(sender As Object, e As EventArgs)
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            MsgBox("Must be Numeric", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            DirectCast(sender, TextBox).Text = 0
            DirectCast(sender, TextBox).Focus()
        Else


            Dim i As Integer
            Dim tot As Double = 0
            If otherdataset.Tables.Contains("payment_method") AndAlso otherdataset.Tables("payment_method").Rows.Count > 0 Then
                For i = 0 To otherdataset.Tables("payment_method").Rows.Count - 1

                    ' Text is added into a Double through implicit conversion, so each box found
                    ' this way must hold numeric text.
                    tot = tot + CType(othertxtctrl.Controls.Item("pay" & i), TextBox).Text
                Next
            End If
            TextBox11.Text = Currency(tot, False)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the other-payments section, with one label and one amount box per payment_method
    ''' row. Each amount box takes decimals and updates TextBox11 through validation3.
    ''' </summary>
    Public Sub OTHERPAYMENT()
        Try

            TextBox11.Text = Currency(0, False)
            Using cn = GetConnection(60)
                Using cm As New SqlCommand("PAYMENT_METHOD_search", cn)

                    cm.CommandType = CommandType.StoredProcedure

                    cm.Parameters.AddWithValue("@code", "")

                    cm.Parameters.AddWithValue("@acc_code", "")
                    cm.Parameters.AddWithValue("@act_code", "")
                    cm.Parameters.AddWithValue("@name", "")
                    cm.Parameters.AddWithValue("@act_type", "")

                    Using adp As New SqlDataAdapter(cm)

                        otherdataset.Clear()

                        adp.Fill(otherdataset, "payment_method")
                    End Using
                End Using
            End Using
            Dim dt As DataTable = otherdataset.Tables("payment_method")

            Dim i As Integer


            ParentControlother = PrepareRowsGrid(TabPage3, "OtherPaymentsRowsRoot", False)
            othertxtctrl = ParentControlother
            ' With no payment methods only otherpCList1 needs resetting, since this section has no
            ' value column.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                otherpCList1 = New Control() {}
                Exit Sub
            End If

            ReDim otherpCList1(0 To dt.Rows.Count - 1)

            For i = 0 To dt.Rows.Count - 1
                Dim eq As New TextBox
                Dim y As New Label
                ' Payment rows are labelled from column 1, not column 0.
                y.Text = dt.Rows(i).Item(1).ToString

                ' validation3 depends on this "pay" & i name to find the box again.
                eq.Name = "pay" & i

                y.Name = "lblo" & i

                eq.Text = Currency(0, False)

                otherpCList1(i) = eq
                AddHandler eq.Leave, AddressOf validation3
                AddHandler eq.KeyPress, AddressOf txt3_kee

                AttachRowInputHandlers(eq)
                AddPaymentRow(ParentControlother, i, y, eq)


            Next
        Catch ex As Exception
            MsgBox(ex.Message, "OTHERPAYMENT", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both clicks and index changes, so switching tabs by keyboard also refreshes the
    ''' total.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click, TabControl1.SelectedIndexChanged
        If DesignMode Then
            Return
        End If
        RefreshSelectedTotal()
    End Sub

    Private Sub TextBox19_TextChanged(sender As Object, e As EventArgs) Handles TextBox19.TextChanged
        ' Tab index 0 and index 3 react to changes in the cash total; index 3 also reacts to
        ' TextBox9 and TextBox11 below. For example, while tab 1 is selected, a change in
        ' TextBox19 does not refresh.
        If TabControl1.SelectedIndex = 0 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub

    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        ' Foreign total changes refresh only on tab index 1 or 3.
        If TabControl1.SelectedIndex = 1 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub

    Private Sub TextBox11_TextChanged(sender As Object, e As EventArgs) Handles TextBox11.TextChanged
        ' Other-payment total changes refresh only on tab index 2 or 3.
        If TabControl1.SelectedIndex = 2 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub

End Class
