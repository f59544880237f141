''' <summary>
''' The patient master of the dental clinic: the customer master (Cust) with the patient's
''' nationality (cust_master.nationality_code, from HR_NAT_MASTER). Selected_Patient_Code loads
''' that patient when the screen opens; after a save txt_code holds the patient's code.
''' </summary>
Public Class frm_cust_master_dental
    Inherits Cust

    ''' <summary>
    ''' Read in the Load handler, so it must be set before the form is shown. A blank or whitespace
    ''' value only fills the nationality list and loads no patient.
    ''' </summary>
    Public Property Selected_Patient_Code As String

    Private ReadOnly pnl_nationality As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 30}
    ''' <summary>
    ''' This is a drop-down list, so the user can only pick an existing HR_NAT_MASTER entry and
    ''' cannot type a code.
    ''' </summary>
    Private ReadOnly cmb_nationality As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}

    Public Sub New()
        MyBase.New()
        pnl_nationality.Controls.Add(New Label With {.Text = "Nationality", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)})
        pnl_nationality.Controls.Add(cmb_nationality)
        ' The panel is added after the base constructor has built the inherited controls, and it
        ' docks along the bottom edge of the form.
        Controls.Add(pnl_nationality)
    End Sub

    Public Sub Load_Nationality()
        Try
            Using con = GetConnection(60)
                ' With no connection the method returns quietly and the list stays unbound, so the
                ' Load handler will try again next time.
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("SELECT code, name FROM HR_NAT_MASTER ORDER BY name;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    cmb_nationality.DataSource = dt
                    cmb_nationality.DisplayMember = "name"
                    ' ValueMember makes SelectedValue return the code, and that code is what
                    ' save_nationality writes to cust_master.
                    cmb_nationality.ValueMember = "code"
                    ' Clears the automatic first-row selection, so a new patient starts with no
                    ' nationality and SelectedValue is Nothing until the user picks one.
                    cmb_nationality.SelectedIndex = -1
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Nationality: " & ex.Message, MsgBoxStyle.Critical, "Load_Nationality", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_cust_master_dental_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The list is queried once, and a later Load event finds DataSource already set.
        If cmb_nationality.DataSource Is Nothing Then Load_Nationality()
        If String.IsNullOrWhiteSpace(Selected_Patient_Code) Then Exit Sub
        ' Load_Customer_Data fills the inherited fields, and the nationality comes from its own
        ' query below.
        Load_Customer_Data(Selected_Patient_Code)
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("SELECT nationality_code FROM cust_master WHERE code=@code;", con)
                    cmd.Parameters.AddWithValue("@code", Selected_Patient_Code)
                    Dim nat As Object = cmd.ExecuteScalar()
                    ' A NULL column or a missing row leaves the combo with no selection.
                    If nat IsNot Nothing AndAlso Not IsDBNull(nat) Then cmb_nationality.SelectedValue = nat
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Nationality", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the customer master's own save (same button): stores the chosen nationality on
    ''' the saved patient.
    ''' </summary>
    Private Sub save_nationality(sender As Object, e As EventArgs) Handles Button10.Click
        ' An empty code or no chosen nationality skips the update, so clearing the combo never
        ' erases a stored nationality.
        If Trim(txt_code.Text) = "" OrElse cmb_nationality.SelectedValue Is Nothing Then Exit Sub
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("UPDATE cust_master SET nationality_code=@nat WHERE code=@code;", con)
                    cmd.Parameters.AddWithValue("@nat", cmb_nationality.SelectedValue)
                    cmd.Parameters.AddWithValue("@code", Trim(txt_code.Text))
                    ' When no row has this code, nothing is updated and no message is shown.
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Nationality", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
