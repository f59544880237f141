' Fills the one combo box, cmb_values, with a value list from a SQL Server table or view; which
' list depends on which Load_ method is called. Each loader opens a connection through
' GetConnection(60), fills a new DataSet or DataTable with a SqlDataAdapter, then sets DataSource,
' DisplayMember and ValueMember. Each call replaces whatever list was bound before, so only the
' last loader called is shown. If the query or fill fails, a message box reports it before the
' combo is touched. The form's Load handler prepares extra controls, loads parameters, fills the
' grid for Selected_mode and hooks the mode radio buttons.
Imports System.Data.SqlClient

Partial Public Class Parameters
    Inherits MyFrmStyle

    ''' <summary>
    ''' WithEvents lets Handles clauses follow whatever Button instance is assigned here; the field
    ''' stays Nothing until something assigns it.
    ''' </summary>
    Private WithEvents btn_shift_report_settings As Button

    Public Sub Load_groups()
        Try
            Using MyCon As SqlConnection = GetConnection(60)
                ' SELECT * returns every column, but binding needs only name and code, so both
                ' must exist in sc_groups or setting the members throws.
                Dim str As String = "SELECT * FROM sc_groups;"
                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet
                        da.Fill(ds, "sc_groups")
                        ' The DataSet is new and the command holds a single SELECT, so Tables(0)
                        ' is the sc_groups table that Fill just added.
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "name"
                        cmb_values.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_groups: " & ex.Message, "Load_groups", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load_accounts()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                Dim str As String = "SELECT * FROM acc_master;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet

                        da.Fill(ds, "acc_master")
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "acc_name"
                        cmb_values.ValueMember = "acc_ref"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_accounts: " & ex.Message, "Load_accounts", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load_Supplier()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                ' Unlike the other loaders, this one selects only the two bound columns and sorts
                ' by Name, so suppliers appear alphabetically.
                Dim str As String =
                    "SELECT code, Name FROM dbo.vw_supplier_party ORDER BY Name;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet
                        da.Fill(ds, "supplier_party")
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "Name"
                        cmb_values.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Supplier: " & ex.Message, "Load_Supplier", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Public Sub Load_Currency()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                Dim str As String = "SELECT * FROM curr_master;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet

                        da.Fill(ds, "curr_master")
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "Name"
                        cmb_values.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Currency: " & ex.Message, "Load_Currency", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load_Customer()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                Dim str As String = "SELECT * FROM cust_master;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet

                        da.Fill(ds, "cust_master")
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "Name"
                        cmb_values.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Customer: " & ex.Message, "Load_Customer", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Load_Price_List()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                ' The price list comes from so_sales; rows are keyed by price_code rather than
                ' code, with Name as the text shown.
                Dim str As String = "SELECT * FROM so_sales;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet

                        da.Fill(ds, "so_sales")
                        cmb_values.DataSource = ds.Tables(0)
                        cmb_values.DisplayMember = "Name"
                        cmb_values.ValueMember = "price_code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Price_List: " & ex.Message, "Load_Price_List", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#Region "Load Cities"


    Public Sub LoadCities()
        Try
            Dim names As New DataTable()
            ' Only language id 1 picks the English column; any other id, such as 2, picks
            ' cityArName.
            Dim nameFld As String = If(default_language_master_id = 1, "cityEnName", "cityArName")

            ' IMPORTANT:
            ' - Filtered by panel country (countryID = @countryCode)
            ' - sysCityMaster has two columns: cityEnName and cityArName (NO cityArabicName)
            Using MyCon As SqlConnection = GetConnection(60)
                ' Both name columns are selected so the display column chosen above always exists
                ' in the table, whichever language is active.
                Dim str As String =
                    "select cityID, cityEnName, cityArName, countryID " &
                    "FROM sysCityMaster WHERE countryID = @countryCode "

                Using cmd As New SqlCommand(str, MyCon)
                    ' The country code goes in as a typed NVarChar(10) parameter rather than being
                    ' joined into the SQL text.
                    cmd.Parameters.Add("@countryCode", SqlDbType.NVarChar, 10).Value = DefaultCountryCode
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(names)
                    End Using
                End Using
            End Using

            ' Binding happens after the connection is disposed, which works because the DataTable
            ' holds its rows offline. If no city matches the country, the combo ends up empty.
            cmb_values.DataSource = names
            cmb_values.DisplayMember = nameFld
            cmb_values.ValueMember = "cityID"
        Catch ex As Exception
            MsgBox("FillCityCombo: " & ex.Message, "FillCityCombo", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region
    Public Sub Load_unit_master()
        Try
            Using MyCon As SqlConnection = GetConnection(60)

                Dim str As String = "SELECT * FROM sc_unit;"

                Using cmd As New SqlCommand(str, MyCon)
                    Using da As New SqlDataAdapter(cmd)
                        Dim ds = New DataSet
                        da.Fill(ds, "sc_unit")
                        cmb_values.DataSource = ds.Tables(0)
                        ' Units show their DESCR text and bind code as the value.
                        cmb_values.DisplayMember = "DESCR"
                        cmb_values.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_unit_master: " & ex.Message, "Load_unit_master", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The closebutton click only closes the form; no values are saved here.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The two Ensure calls run first, before parameters are loaded and the grid is filled.
        EnsureShiftReportSettingsButton()
        EnsureMedicalSignatureControls()
        load_parameters()
        fillgrid(Selected_mode)
        ' The loop variable is typed RadioButton, so any other control type placed in
        ' FlowLayoutPanel1 would raise an InvalidCastException here. Every radio button found gets
        ' the same btn_mode_CheckedChanged handler.
        For Each rad As RadioButton In FlowLayoutPanel1.Controls
            AddHandler rad.CheckedChanged, AddressOf btn_mode_CheckedChanged
        Next
        ' The SMS configuration button is hidden on every load, whatever the loaded parameters
        ' say.
        btn_sms_configuration.Visible = False

        ApplyVisualStyle()
    End Sub

End Class
