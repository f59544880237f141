''' <summary>
''' Collects a customer's name, mobile number, kids' names and a drawn signature, and saves them to
''' cust_master, cust_declare and cust_declare_details in one SQL batch. Leaving the mobile box
''' triggers a lookup that refills the name, kid rows and signature from stored data and sets
''' cust_code, which the save then reuses. An empty cust_code makes the save generate a new code.
''' The form starts with four blank kid rows, and more can be added. Save closes the dialog with OK
''' only when the batch succeeds, and Cancel closes it with Cancel.
''' </summary>
Public Class frm_customer_information

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Public Property cust_code As String
    ''' <summary>
    ''' Returns True when the whole batch ran, and False after showing the exception message, which
    ''' leaves the dialog open. The customer row is matched by mobile: a count of 0 inserts a new
    ''' row, and any other count updates the row whose code is cust_code.
    ''' </summary>
    Public Function UpdateCustomerInfotmation() As Boolean
        Try
            ' An empty code means no lookup matched, so a new one is generated before it is sent
            ' as @code.
            If cust_code = "" Then
                cust_code = Auto_Generate("CUST")
            End If
            Dim sql As String
            Dim img As New IO.MemoryStream
            sql = "declare @counter int ;set @counter = (select count(*) from cust_master where mobile=@mobile) ;"
            sql = sql + "if @counter = 0 begin insert into cust_master (code,name,mobile,cust_sign) values (@code,@name,@mobile,@cust_sign) ; end "
            sql = sql + "if @counter > 0 begin update cust_master set name=@name ,cust_sign=@cust_sign,modifiy_date=getdate()  where code=@code; end "

            ' Each save appends a new declaration, even for an existing customer. @doc_id then
            ' takes the highest doc_id for this code so the kid rows attach to the newest
            ' declaration.
            sql = sql & " insert into cust_declare (code,name) values (@code,@name) ;"
            sql = sql & "declare @doc_id int ; set @doc_id = (select max(doc_id) from cust_declare where code=@code) ; "

            Dim kidNames As New List(Of String)
            For Each ctl As Control In FlowLayoutPanel1.Controls
                If TypeOf (ctl) Is kids_info Then
                    Dim k = CType(ctl, kids_info)
                    ' Blank kid rows are skipped. Parameter names are numbered by the count of
                    ' names kept so far, so rows "A", "", "B" produce @kids_name0 and @kids_name1,
                    ' and the loop below binds them in that same order.
                    If k.TextBox1.Text <> "" Then
                        sql += " insert into cust_declare_details (doc_id,kids_name) values (@doc_id,@kids_name" & kidNames.Count & ") ; "
                        kidNames.Add(k.TextBox1.Text)
                    End If
                End If
            Next
            Using cmd As New SqlClient.SqlCommand(sql, GetConnection(60))
            Using cmd.Connection
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", cust_code)
            cmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)
            cmd.Parameters.AddWithValue("@name", txt_cust_name.Text)
            For i As Integer = 0 To kidNames.Count - 1
                cmd.Parameters.AddWithValue("@kids_name" & i, kidNames(i))
            Next
            ' The signature is stored as JPEG bytes, and ToArray copies only the bytes written to
            ' the stream.
            Cust_Signature1.Img.Save(img, Drawing.Imaging.ImageFormat.Jpeg)
            cmd.Parameters.AddWithValue("@cust_sign", img.ToArray)
            cmd.ExecuteNonQuery()
            End Using
            End Using
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If UpdateCustomerInfotmation() = True Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Adds one more blank kid row, and nothing here caps how many can be added.
        FlowLayoutPanel1.Controls.Add(New kids_info)
    End Sub

    Private Sub frm_customer_information_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cust_Signature1.Clear()
        FlowLayoutPanel1.Controls.Add(New kids_info)
        FlowLayoutPanel1.Controls.Add(New kids_info)
        FlowLayoutPanel1.Controls.Add(New kids_info)
        FlowLayoutPanel1.Controls.Add(New kids_info)
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        Cust_Signature1.Clear()
    End Sub

    ''' <summary>
    ''' Runs one query by the typed mobile that returns two result sets: the customer row, and the
    ''' kid rows of that customer's highest doc_id declaration. The kid rows on the form are
    ''' replaced only when that declaration has any, so otherwise the current rows stay.
    ''' </summary>
    Sub Load_Customer_Information()

        Try
            Dim sql As String = "select * from cust_master where mobile=@mobile"
            sql += ";select * from cust_declare_details  where doc_id in (select top(1) doc_id from cust_declare where code in (select top(1) code from cust_master where mobile = @mobile) order by doc_id desc )"
            sql += ";"
            Dim cmd As New SqlClient.SqlCommand(sql, GetConnection(60))
            cmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            Dim ds As New DataSet
            da.Fill(ds, "cust")
            da.Dispose()
            cmd.Connection.Dispose()
            cmd.Dispose()
            If Not IsNothing(ds) Then
                ' When no record matches, cust_code is cleared and the typed fields are left as they are.
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim row As DataRow = ds.Tables(0).Rows(0)
                    ' Storing the found code makes the next save update this customer rather than
                    ' generate a new code.
                    cust_code = row.Item("code")
                    txt_cust_name.Text = row.Item("name")

                    If ds.Tables(1).Rows.Count > 0 Then ' get kids names 
                        FlowLayoutPanel1.Controls.Clear()
                        For Each kidsrow As DataRow In ds.Tables(1).Rows
                            Dim k As New kids_info
                            k.TextBox1.Text = IsNull(kidsrow.Item("kids_name"), "")
                            FlowLayoutPanel1.Controls.Add(k)
                        Next
                    End If
                    ' The pad is cleared first so that a customer without a stored signature does
                    ' not keep the previous one.
                    Cust_Signature1.Clear()
                    If Not IsDBNull(row.Item("cust_sign")) Then
                        Dim byteData As Byte() = row.Item("cust_sign")
                        If byteData.Length > 0 Then
                            ' The stream is built over the stored bytes and rewound to position 0
                            ' before the Bitmap reads it.
                            Dim cust_output As New IO.MemoryStream(byteData, True)
                            cust_output.Write(byteData, 0, byteData.Length)
                            cust_output.Position = 0
                            Cust_Signature1.Img = New Bitmap(cust_output)
                            Cust_Signature1.Invalidate()
                        End If
                        byteData = Nothing
                    End If
                Else
                    cust_code = ""
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the caller's command by clearing its parameters, then updates cust_sign for the given
    ''' code with the current pad image as JPEG. Only SQL errors are shown here, so other exceptions
    ''' reach the caller.
    ''' </summary>
    Sub update_item_image(ByVal cmd As SqlClient.SqlCommand, ByVal cust_code As String)
        Try
            cmd.CommandText = "update cust_master set cust_sign=@img where code=@code;"
            Dim img As New IO.MemoryStream
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            'add new img for this item 
            Cust_Signature1.Img.Save(img, Drawing.Imaging.ImageFormat.Jpeg)
            cmd.Parameters.AddWithValue("@img", img.GetBuffer)
            cmd.Parameters.AddWithValue("@code", cust_code)
            cmd.ExecuteNonQuery()
            img.Close()
            img.Dispose()
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_mobile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_mobile.TextChanged

    End Sub

    ''' <summary>
    ''' Validated fires after focus leaves the mobile box, so each edit of the number reloads that
    ''' customer's data.
    ''' </summary>
    Private Sub txt_mobile_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_mobile.Validated
        Load_Customer_Information()

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
