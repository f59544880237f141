' Lists the SMS template placeholders with their descriptions in a grid, building the table when
' the form loads. The OK and Cancel buttons only set the dialog result, and the form itself stores
' no settings.
Imports System.Windows.Forms

Public Class frm_sms_configuration
    ''' <summary>
    ''' Rebuilt on every Load and used only as the grid's data source.
    ''' </summary>
    Private dst_parameters As DataSet


    Private Sub frm_sms_configuration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dst_parameters = New DataSet
        ' The second argument is the table namespace. The name "param" must match the DataMember
        ' and the table lookups below.
        dst_parameters.Tables.Add("param", "param")
        dst_parameters.Tables("param").Columns.Add("name", GetType(String))
        dst_parameters.Tables("param").Columns.Add("description", GetType(String))
        ' Values go in column order: placeholder name first, then its description.
        dst_parameters.Tables("param").Rows.Add("@sender", "Sender Name")
        dst_parameters.Tables("param").Rows.Add("@receivermobile", "Mobile No For Receiver (Customer)")
        dst_parameters.Tables("param").Rows.Add("@msg", "Message Text Will Send")
        dst_parameters.Tables("param").Rows.Add("@binary", "Binarry Code Format For Arabic Language Or Another Language")
        dst_parameters.Tables("param").Rows.Add("@username", "User Name To Login Website")
        dst_parameters.Tables("param").Rows.Add("@password", "Password To Login Website")
        dst_parameters.Tables("param").Rows.Add("@billno", "Bill No Will Appear In Message")
        dst_parameters.Tables("param").Rows.Add("@totalbill", "Bill Amount")
        dst_parameters.Tables("param").Rows.Add("@customername", "Customer Name Will Appear In Message")
        dst_parameters.Tables("param").Rows.Add("@app_time", "Appointment Time Will Appear In Message")
        dst_parameters.Tables("param").Rows.Add("@app_date", "Appointment Date Will Appear In Message")
        dst_parameters.Tables("param").Rows.Add("@dr_en_name", "Doctor name in english")
        dst_parameters.Tables("param").Rows.Add("@dr_ar_name", "Doctor name in arabic")
        dst_parameters.Tables("param").Rows.Add("@giftcardref", "Gift Card Reference")
        dst_parameters.Tables("param").Rows.Add("@giftcardbalance", "Gift Card Balance Value")

        DataGridView1.DataSource = dst_parameters
        ' Binding to a whole DataSet shows nothing until DataMember picks a table.
        DataGridView1.DataMember = "param"
        ' Headers are set after binding, because the grid only creates its columns, named after
        ' the data columns, at that point.
        DataGridView1.Columns("name").HeaderText = "Parameter"
        DataGridView1.Columns("description").HeaderText = "Description"

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' For a form shown with ShowDialog, setting DialogResult closes it and returns this value.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TabControl1_SizeChanged(sender As Object, e As EventArgs) Handles TabControl1.SizeChanged
        ' Repaints the tab control on every resize.
        TabControl1.Refresh()

    End Sub
End Class
