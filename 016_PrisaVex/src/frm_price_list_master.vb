' Maintains the price lists stored in so_sales. The currency combo and the grid are loaded when
' the form opens, and a grid double-click copies a row into the edit fields that Save and Delete
' read. Save inserts or updates a row keyed on PRICE_CODE. Delete never removes the row: it builds
' a PriceListDeleteImpact from so_sales and the tables that refer to the code, asks for
' confirmation that gets stricter as the alert level rises, and then sets active to 0. Every
' database call obtains its connection from GetConnection(60) and runs commands on it without
' opening it first.
Imports System.Data.SqlClient
Imports System.Text

Public Class frm_price_list_master
    ''' <summary>
    ''' Snapshot of one price list plus the number of references to its code in other tables.
    ''' LoadPriceListDeleteImpact fills it, and ConfirmPriceListDelete and BuildDeleteImpactMessage
    ''' read it. The read-only properties turn these counts into a severity.
    ''' </summary>
    Private Class PriceListDeleteImpact
        Public Property Exists As Boolean
        Public Property PriceCode As String = ""
        Public Property PriceName As String = ""
        ''' <summary>
        ''' Holds the trimmed Default_Price_List_code captured when the impact is loaded. It is
        ''' compared with PriceCode rather than queried from the database.
        ''' </summary>
        Public Property LoadedDefaultPriceCode As String = ""
        Public Property IsActive As Boolean
        ''' <summary>
        ''' Counts every active row in so_sales, including this list itself when it is active. A
        ''' value of 1 together with IsActive therefore means nothing else is active.
        ''' </summary>
        Public Property ActivePriceListCount As Integer
        Public Property PosDefaultCount As Integer
        Public Property CustomerDefaultCount As Integer
        Public Property ItemPriceCount As Integer
        Public Property PromotionCount As Integer
        Public Property GiftCardItemCount As Integer
        Public Property PackageItemCount As Integer

        Public ReadOnly Property IsLoadedDefault As Boolean
            Get
                ' The comparison ignores case, so "pl01" matches a loaded default of "PL01".
                Return String.Equals(LoadedDefaultPriceCode, PriceCode, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public ReadOnly Property HasAnyImpact As Boolean
            Get
                ' Uses the same conditions that AlertLevel tests for CRITICAL and HIGH. This is
                ' false exactly when AlertLevel is WARNING, which is when the message adds its
                ' no-usage line.
                Return IsLoadedDefault _
                    OrElse PosDefaultCount > 0 _
                    OrElse CustomerDefaultCount > 0 _
                    OrElse ItemPriceCount > 0 _
                    OrElse PromotionCount > 0 _
                    OrElse GiftCardItemCount > 0 _
                    OrElse PackageItemCount > 0 _
                    OrElse (ActivePriceListCount <= 1 AndAlso IsActive)
            End Get
        End Property

        Public ReadOnly Property RequiresTypedConfirmation As Boolean
            Get
                ' CRITICAL and HIGH both require typing the code. Only WARNING needs just the
                ' Yes/No dialog.
                Return AlertLevel <> "WARNING"
            End Get
        End Property

        Public ReadOnly Property AlertLevel As String
            Get
                ' Returns the first tier that matches. An active list with ActivePriceListCount =
                ' 1 and no other references gives CRITICAL. An inactive list with 3 customers
                ' gives HIGH. An inactive list with every count at 0 gives WARNING. The
                ' last-active rule never fires for an inactive list, even when the active count is
                ' 0.
                If IsLoadedDefault _
                        OrElse PosDefaultCount > 0 _
                        OrElse (ActivePriceListCount <= 1 AndAlso IsActive) Then
                    Return "CRITICAL"
                End If

                If CustomerDefaultCount > 0 _
                        OrElse ItemPriceCount > 0 _
                        OrElse PromotionCount > 0 _
                        OrElse GiftCardItemCount > 0 _
                        OrElse PackageItemCount > 0 Then
                    Return "HIGH"
                End If

                Return "WARNING"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Binds curr_master to the currency combo, showing name and storing code. clearall and the
    ''' grid double-click set SelectedValue to a currency code, so the combo must be bound before
    ''' they run.
    ''' </summary>
    Public Sub Load_currency_master()
        Try

            Dim cn = GetConnection(60)
            Dim cmd As New SqlCommand("select * from curr_master", cn)
            Dim da = New SqlDataAdapter(cmd)
            Dim ds = New DataSet
            da.Fill(ds, "curr_master")
            ' The DataSet is disconnected once Fill returns, so binding the combo after the
            ' connection is closed still works.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()
            cmb_currency.DataSource = ds.Tables("curr_master")
            cmb_currency.DisplayMember = "name" 'First Table Fields 
            cmb_currency.ValueMember = "code"
         
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub Button18_Click(sender As Object, e As EventArgs)
        Call Shell("calc.exe", 1)
    End Sub
    Private Sub UNITS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The currencies are loaded before the grid so the combo is ready before any row can be
        ' picked.
        Call Load_currency_master()
        Call fillgrid()
    End Sub
    ''' <summary>
    ''' Delete flow: trim the code, confirm the row still exists, gather the impact, confirm with
    ''' the user, soft delete, then reset the form and reload the grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim priceCode = NormalizePriceCode(txt_code.Text)
            If String.IsNullOrWhiteSpace(priceCode) Then
                MessageBox.Show(Me, "Please select a price list before deleting.", "Delete Price List", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Exists is false when no so_sales row matches the code, for example when the row was
            ' removed after the grid was loaded.
            Dim impact = LoadPriceListDeleteImpact(priceCode)
            If Not impact.Exists Then
                MessageBox.Show(Me, "The selected price list was not found. Please refresh and try again.", "Delete Price List", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If Not ConfirmPriceListDelete(impact) Then
                Exit Sub
            End If

            ' Only active is cleared, so the row stays in the grid after fillgrid and shows with
            ' active unchecked.
            SoftDeletePriceList(priceCode)
            MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


            Call clearall()
            Call fillgrid()
        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch myerror As Exception
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Call clearall()
        Call fillgrid()
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            ' Save path. The code and name are checked for blank text only and are sent exactly as
            ' typed, without trimming.
            If txt_code.Text = "" Then
                MsgBox("Please,enter price list code!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If txt_name.Text = "" Then
                MsgBox("Please,enter price list name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim cn = GetConnection(60)
            Dim sqlinsert As String = ""
            ' A single batch counts the rows with this code. If there are none it inserts one;
            ' otherwise it updates name, currency and active and stamps modifiy_date. The insert
            ' does not set modifiy_date.
            sqlinsert = "declare @check int " & _
          " set @check = (select count(price_code) from so_sales where price_code=@PRICE_CODE) ;"
            sqlinsert += "if @check = 0 " & _
             " begin insert into so_sales (Company, PRICE_CODE, name, curr,active) values (@Company, @PRICE_CODE, @name, @curr,@active) end " & _
            " ;"
            sqlinsert += "if @check <> 0 " & _
            "begin update so_sales set Company=@Company, name=@name, curr=@curr,modifiy_date=(getdate()),active=@active  where PRICE_CODE=@PRICE_CODE  end " & _
                ";"

            Dim cmd As New SqlClient.SqlCommand(sqlinsert, cn)
            cmd.CommandType = CommandType.Text

            ' The company is always written as "01". @active carries the check box state.
            cmd.Parameters.AddWithValue("@Company", "01")
            cmd.Parameters.AddWithValue("@PRICE_CODE", txt_code.Text)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)
            ' SelectedValue is the currency code, because Load_currency_master set ValueMember to
            ' "code".
            cmd.Parameters.AddWithValue("@curr", cmb_currency.SelectedValue)
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@active", chk_active.Checked)
            cmd.ExecuteNonQuery()
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Call clearall()
            Call fillgrid()
        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the code, the name and the currency (to Default_Currency_Code). chk_active keeps its
    ''' current state.
    ''' </summary>
    Public Sub clearall()
        txt_code.Text = ""
        txt_name.Text = ""
        cmb_currency.SelectedValue = Default_Currency_Code
    End Sub
    ''' <summary>
    ''' Rebinds the grid to the whole so_sales table, hides every column and then shows four. If a
    ''' query result lacks any of those four column names, Columns(name) returns nothing and the
    ''' handler below shows the resulting error.
    ''' </summary>
    Public Sub fillgrid()
        Try
            Dim ds As New DataSet
            Dim cn = GetConnection(60)
            Dim cmd As New SqlCommand("select * from so_sales  ;", cn)

            Dim adapter = New SqlDataAdapter
            adapter.SelectCommand = cmd

            adapter.Fill(ds, "so_sales")

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If

            cmd.Dispose()
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "so_sales"
            ' Hiding all columns first means that any column later added to so_sales stays hidden
            ' unless it is listed below.
            For Each dc As DataGridViewColumn In DataGridView1.Columns
                dc.Visible = False
            Next

            DataGridView1.Columns("PRICE_CODE").Visible = True
            DataGridView1.Columns("name").Visible = True
            DataGridView1.Columns("curr").Visible = True
            DataGridView1.Columns("active").Visible = True


            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True and shows a message when any So_sales_detail row uses the trimmed code in
    ''' txt_code. On a SqlException it also returns True, so a caller treats a failed check as "in
    ''' use" and does not proceed.
    ''' </summary>
    Public Function CHECKUSED() As Boolean
        Try
            Dim used As Boolean = False
            Using cn = GetConnection(60)
                Using cmd As New SqlCommand("SELECT TOP 1 price_code FROM So_sales_detail WHERE price_code=@price_code", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = NormalizePriceCode(txt_code.Text)
                    Using reader As SqlDataReader = cmd.ExecuteReader
                        If reader.HasRows Then
                            used = True
                            MsgBox("Sorry Price List Is Already In Use", "In Use", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End If
                    End Using
                End Using
            End Using
            Return used
        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Makes one batched query that returns five result sets, read strictly in order. Three
    ''' optional-table counts follow on the same connection. The reader is disposed before those
    ''' counts run, because the connection cannot serve another command while that reader is open.
    ''' </summary>
    Private Function LoadPriceListDeleteImpact(priceCode As String) As PriceListDeleteImpact
        Dim impact As New PriceListDeleteImpact With {
            .PriceCode = priceCode,
            .LoadedDefaultPriceCode = NormalizePriceCode(Default_Price_List_code)
        }

        Using cn = GetConnection(60)
            ' The order of the SELECTs must match the NextResult/ReadSingleCount sequence below;
            ' inserting a query in the middle would shift every count. posmaster rows with delflag
            ' 'Y' are excluded, and NULL references become '' so they never match a real code.
            Dim sql As String =
                "SELECT TOP 1 PRICE_CODE, name, ISNULL(active,0) AS active FROM so_sales WHERE PRICE_CODE=@price_code;" &
                "SELECT COUNT(*) FROM so_sales WHERE ISNULL(active,0)=1;" &
                "SELECT COUNT(*) FROM posmaster WHERE ISNULL(default_price_list,'')=@price_code AND ISNULL(delflag,'N')<>'Y';" &
                "SELECT COUNT(*) FROM cust_master WHERE ISNULL(price_list,'')=@price_code;" &
                "SELECT COUNT(*) FROM So_sales_detail WHERE ISNULL(price_code,'')=@price_code;"

            Using cmd As New SqlCommand(sql, cn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = priceCode

                Using reader As SqlDataReader = cmd.ExecuteReader
                    ' When no row matches, Exists stays false but the counts are still read.
                    ' Button1 stops on Exists before using them.
                    If reader.Read Then
                        impact.Exists = True
                        ' The name goes through NormalizePriceCode so that a NULL name becomes an
                        ' empty string and any other name is trimmed.
                        impact.PriceName = NormalizePriceCode(reader("name"))
                        ' The SQL ISNULL(active,0) already turns a NULL flag into 0 before it
                        ' reaches this conversion.
                        impact.IsActive = Convert.ToBoolean(IsNull(reader("active"), 0))
                    End If

                    ' Each NextResult moves to the next SELECT, and ReadSingleCount then reads
                    ' that set's single row.
                    reader.NextResult()
                    impact.ActivePriceListCount = ReadSingleCount(reader)

                    reader.NextResult()
                    impact.PosDefaultCount = ReadSingleCount(reader)

                    reader.NextResult()
                    impact.CustomerDefaultCount = ReadSingleCount(reader)

                    reader.NextResult()
                    impact.ItemPriceCount = ReadSingleCount(reader)
                End Using
            End Using

            ' Each of these tables is counted only if it exists in dbo with a price_list column.
            ' Otherwise the count is 0.
            impact.PromotionCount = CountPriceListReferences(cn, "sc_promotion_header", "price_list", priceCode)
            impact.GiftCardItemCount = CountPriceListReferences(cn, "pos_gift_card_items", "price_list", priceCode)
            impact.PackageItemCount = CountPriceListReferences(cn, "sc_packages_items", "price_list", priceCode)
        End Using

        Return impact
    End Function

    ''' <summary>
    ''' Checks through OBJECT_ID and sys.columns that dbo.tableName exists and has the column, and
    ''' returns 0 if either is missing. Only then does it count matching rows. Identifiers cannot be
    ''' passed as parameters, so they are concatenated into the SQL after bracket quoting, while the
    ''' code itself stays a parameter.
    ''' </summary>
    Private Function CountPriceListReferences(cn As SqlConnection, tableName As String, columnName As String, priceCode As String) As Integer
        Using existsCmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(@table_name,N'U') IS NOT NULL AND EXISTS (SELECT 1 FROM sys.columns WHERE object_id=OBJECT_ID(@table_name,N'U') AND name=@column_name) THEN 1 ELSE 0 END", cn)
            ' The schema is fixed to dbo, so a table with the same name in another schema is not
            ' checked.
            existsCmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = "dbo." & tableName
            existsCmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            If Convert.ToInt32(existsCmd.ExecuteScalar()) = 0 Then
                Return 0
            End If
        End Using

        Dim sql As String = "SELECT COUNT(*) FROM " & QuoteSqlIdentifier(tableName) & " WHERE ISNULL(" & QuoteSqlIdentifier(columnName) & ",'')=@price_code"
        Using cmd As New SqlCommand(sql, cn)
            cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = priceCode
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' First shows a Yes/No dialog whose default button is No, so pressing Enter cancels. When
    ''' RequiresTypedConfirmation is true (HIGH or CRITICAL), it then asks the user to type the
    ''' code. The typed text is trimmed and compared ignoring case, and any mismatch returns False.
    ''' </summary>
    Private Function ConfirmPriceListDelete(impact As PriceListDeleteImpact) As Boolean
        Dim message As String = BuildDeleteImpactMessage(impact)
        ' WARNING uses the warning icon; HIGH and CRITICAL both use the error icon.
        Dim icon As MessageBoxIcon = If(impact.AlertLevel = "WARNING", MessageBoxIcon.Warning, MessageBoxIcon.Error)
        Dim firstAnswer = MessageBox.Show(Me, message, "Delete Price List - " & impact.AlertLevel, MessageBoxButtons.YesNo, icon, MessageBoxDefaultButton.Button2)
        If firstAnswer <> DialogResult.Yes Then
            Return False
        End If

        If impact.RequiresTypedConfirmation Then
            Dim typed As String = InputBox("Final confirmation required." & vbCrLf & "Type the price list code exactly to continue:" & vbCrLf & impact.PriceCode, "Critical Price List Delete")
            If Not String.Equals(NormalizePriceCode(typed), impact.PriceCode, StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show(Me, "Delete cancelled. The confirmation code did not match.", "Delete Price List", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lists only the reasons that apply. The last-active line uses the same test as AlertLevel,
    ''' and the closing "no usage" line appears only when HasAnyImpact is false, so the message
    ''' always agrees with the alert level in its title.
    ''' </summary>
    Private Function BuildDeleteImpactMessage(impact As PriceListDeleteImpact) As String
        Dim sb As New StringBuilder
        sb.AppendLine("Alert level: " & impact.AlertLevel)
        sb.AppendLine()
        sb.AppendLine("You are about to delete this price list:")
        sb.AppendLine("Code: " & impact.PriceCode)
        sb.AppendLine("Name: " & impact.PriceName)
        sb.AppendLine()
        sb.AppendLine("This is a soft delete. The price list will be hidden from active selection, but existing records that reference this code will remain unchanged.")
        sb.AppendLine()

        If impact.IsLoadedDefault Then
            sb.AppendLine("- This is the currently loaded default price list.")
        End If
        If impact.PosDefaultCount > 0 Then
            sb.AppendLine("- POS defaults using this list: " & impact.PosDefaultCount.ToString)
        End If
        If impact.CustomerDefaultCount > 0 Then
            sb.AppendLine("- Customers assigned to this list: " & impact.CustomerDefaultCount.ToString)
        End If
        If impact.ItemPriceCount > 0 Then
            sb.AppendLine("- Item price rows using this list: " & impact.ItemPriceCount.ToString)
        End If
        If impact.PromotionCount > 0 Then
            sb.AppendLine("- Promotion headers using this list: " & impact.PromotionCount.ToString)
        End If
        If impact.GiftCardItemCount > 0 Then
            sb.AppendLine("- Gift card item rows using this list: " & impact.GiftCardItemCount.ToString)
        End If
        If impact.PackageItemCount > 0 Then
            sb.AppendLine("- Package item rows using this list: " & impact.PackageItemCount.ToString)
        End If
        If impact.ActivePriceListCount <= 1 AndAlso impact.IsActive Then
            sb.AppendLine("- This appears to be the last active price list.")
        End If
        If Not impact.HasAnyImpact Then
            sb.AppendLine("- No default or dependent usage was found in the checked tables.")
        End If

        sb.AppendLine()
        sb.AppendLine("Continue deleting this price list?")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Runs a single UPDATE inside a transaction. On any error it rolls back and rethrows, so
    ''' Button1 shows the error and skips clearall and fillgrid. A code that matches no row updates
    ''' nothing and is not treated as an error.
    ''' </summary>
    Private Sub SoftDeletePriceList(priceCode As String)
        Using cn = GetConnection(60)
            Using trans = cn.BeginTransaction
                Try
                    Using cmd As New SqlCommand("UPDATE so_sales SET active=0, modifiy_date=GETDATE() WHERE price_code=@price_code", cn, trans)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = priceCode
                        cmd.ExecuteNonQuery()
                    End Using
                    trans.Commit()
                Catch
                    trans.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reads the first row of the current result set, which the caller has already positioned with
    ''' NextResult. It returns 0 when that set has no row or holds NULL.
    ''' </summary>
    Private Shared Function ReadSingleCount(reader As SqlDataReader) As Integer
        If Not reader.Read Then
            Return 0
        End If
        If reader.IsDBNull(0) Then
            Return 0
        End If
        Return Convert.ToInt32(reader.GetValue(0))
    End Function

    ''' <summary>
    ''' Nothing and DBNull both become String.Empty; any other value is converted to text and
    ''' trimmed. It is used for codes typed by the user, codes from the default setting and names
    ''' read from the database.
    ''' </summary>
    Private Shared Function NormalizePriceCode(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If
        Return value.ToString.Trim
    End Function

    ''' <summary>
    ''' Wraps the name in square brackets and doubles every closing bracket, so "a]b" becomes
    ''' "[a]]b]" and cannot end the identifier early.
    ''' </summary>
    Private Shared Function QuoteSqlIdentifier(value As String) As String
        Return "[" & value.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Copies the selected row into the edit fields. Save and Delete then act on whatever code
    ''' txt_code holds, and the currency combo selects by its code value.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If Not IsNothing(DataGridView1.SelectedRows) AndAlso DataGridView1.SelectedRows.Count > 0 Then
            txt_name.Text = DataGridView1.SelectedRows(0).Cells("name").Value
            txt_code.Text = DataGridView1.SelectedRows(0).Cells("price_code").Value

            cmb_currency.SelectedValue = DataGridView1.SelectedRows(0).Cells("curr").Value
            chk_active.Checked = IsNull(DataGridView1.SelectedRows(0).Cells("active").Value, 1)
        End If
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
