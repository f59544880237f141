' Maintains the sys_delivery_method table from a single form. A grid lists every row, and clicking
' a row copies its id, names and image into the editors. One save button inserts or updates,
' depending on whether txtId holds an id. Images are kept as Base64 strings made by ImageToBase64
' and read back by Base64ToImage, with NULL stored when the picture box is empty. txtId is the
' shared state that chooses insert or update and which row a delete targets, and the grid is
' reloaded after each save or delete.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex

Public Class frm_sys_delivery_method
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Inserts a new row from the two name boxes and the picture. On success it reports and clears
    ''' the form, and any failure from the connection or the insert is shown as an exclamation
    ''' message instead of propagating.
    ''' </summary>
    Private Sub AddDeliveryMethod()
        Try
            Dim enName As String = txtEnName.Text
            Dim arName As String = txtArName.Text

            Using conn As SqlConnection = Code.GetConnection(60)
                Dim query As String = "INSERT INTO sys_delivery_method (en_name, ar_name, img) VALUES (@enName, @arName, @img)"
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@enName", enName)
                    cmd.Parameters.AddWithValue("@arName", arName)
                    ' With no image this gives Nothing, which the next line turns into a database
                    ' NULL.
                    Dim imgBase64 As String = If(pbImage.Image IsNot Nothing, ImageToBase64(pbImage.Image, 90L, 0, 0, False), Nothing)
                    ' CObj lets the two-argument If fall back to DBNull.Value when the string is
                    ' Nothing, so img receives either the Base64 text or NULL.
                    cmd.Parameters.AddWithValue("@img", SqlDbType.NVarChar).Value = If(CObj(imgBase64), DBNull.Value)
                    cmd.ExecuteNonQuery()
                    conn.Close() ' Close the connection
                End Using
            End Using

            MessageBox.Show("Delivery method added successfully.")
            ClearInputs()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Has no error handling of its own, so exceptions reach the caller, whose Try block then skips
    ''' clearing and reloading.
    ''' </summary>
    Private Sub DeleteDeliveryMethod(id As Integer)
        Using conn As SqlConnection = Code.GetConnection(60)
            Dim query As String = "DELETE FROM sys_delivery_method WHERE id = @id"
            Using cmd As New SqlCommand(query, conn)
                cmd.Parameters.AddWithValue("@id", id)
                cmd.ExecuteNonQuery()
                conn.Close() ' Close the connection
            End Using
        End Using
        MessageBox.Show("Delivery method deleted successfully.")
    End Sub

    Private Sub UpdateDeliveryMethod()
        Try
            ' Integer.Parse throws on non-numeric text; the Catch below shows the message and no
            ' update runs.
            Dim id As Integer = Integer.Parse(txtId.Text)
            Dim enName As String = txtEnName.Text
            Dim arName As String = txtArName.Text

            Using conn As SqlConnection = Code.GetConnection(60)
                Dim query As String = "UPDATE sys_delivery_method SET en_name = @enName, ar_name = @arName, img = @img WHERE id = @id"
                Using cmd As New SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@id", id)
                    cmd.Parameters.AddWithValue("@enName", enName)
                    cmd.Parameters.AddWithValue("@arName", arName)
                    ' The img column is always overwritten, so saving with an empty picture box
                    ' sets img to NULL for this row.
                    Dim imgBase64 As String = If(pbImage.Image IsNot Nothing, ImageToBase64(pbImage.Image, 90L, 0, 0, False), Nothing)
                    cmd.Parameters.AddWithValue("@img", SqlDbType.NVarChar).Value = If(CObj(imgBase64), DBNull.Value)
                    cmd.ExecuteNonQuery()
                    conn.Close()
                End Using
            End Using

            MessageBox.Show("Delivery method updated successfully.")
            ClearInputs()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *.png"
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            ' The file is read into memory first, so it is not held open while the image is in use.
            Dim img As Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(openFileDialog.FileName)))
            pbImage.Image = img
        End If
    End Sub

    ''' <summary>
    ''' Emptying txtId puts the form back into insert mode for the next save.
    ''' </summary>
    Private Sub ClearInputs()
        txtId.Clear()
        txtEnName.Clear()
        txtArName.Clear()
        pbImage.Image = Nothing
        txtEnName.Focus()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If txtEnName.Text = "" Then
            Code.MsgBox("Cannot save empty name, please enter a name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Else
            ' An empty id or "0" means no row is selected, so a new row is inserted; any other
            ' value, such as "7", updates the row with id 7.
            If txtId.Text = "" Or txtId.Text = "0" Then
                AddDeliveryMethod()
            Else
                UpdateDeliveryMethod()
            End If
            ' Runs whether or not the save succeeded, because both save methods catch their own
            ' errors.
            LoadDeliveryMethods()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid's data source with a fresh table of all rows. SqlDataAdapter.Fill opens
    ''' and closes the connection itself if it is closed. Errors are not caught here.
    ''' </summary>
    Private Sub LoadDeliveryMethods()
        Using conn As SqlConnection = Code.GetConnection(60)
            Dim query As String = "SELECT id, en_name, ar_name, img FROM sys_delivery_method"
            Dim adapter As New SqlDataAdapter(query, conn)
            Dim dt As New DataTable()
            adapter.Fill(dt)
            dgvDeliveryMethods.DataSource = dt
        End Using
    End Sub

    Private Sub dgvDeliveryMethods_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDeliveryMethods.CellClick
        ' A RowIndex of -1 is the header row, which holds no data.
        If e.RowIndex >= 0 Then
            ' Cleared first so the previous row's picture never lingers if this row has no image
            ' or fails to decode.
            pbImage.Image = Nothing

            Dim row As DataGridViewRow = dgvDeliveryMethods.Rows(e.RowIndex)
            txtId.Text = row.Cells("id").Value.ToString()
            txtEnName.Text = row.Cells("en_name").Value.ToString()
            txtArName.Text = row.Cells("ar_name").Value.ToString()

            Try
                If Not IsDBNull(row.Cells("img").Value) AndAlso row.Cells("img").Value IsNot Nothing Then
                    pbImage.Image = Base64ToImage(row.Cells("img").Value.ToString())
                Else
                    pbImage.Image = Nothing
                End If
            Catch ex As Exception
                MessageBox.Show("Error loading image: " & ex.Message)
                pbImage.Image = Nothing
            End Try
        End If
    End Sub


    Private Sub frm_sys_delivery_method_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDeliveryMethods()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ClearInputs()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not String.IsNullOrEmpty(txtId.Text) Then
            Dim id As Integer
            If Integer.TryParse(txtId.Text, id) Then
                If Code.MsgBox("Are you sure you want to delete the selected delivery method?", "Confirm Deletion", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Try
                        DeleteDeliveryMethod(id)
                        ClearInputs()
                        LoadDeliveryMethods()
                    Catch ex As Exception
                        Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                End If
            Else
                MessageBox.Show("Please enter a valid numeric ID.", "Invalid ID", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("Please select a delivery method to delete.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub dgvDeliveryMethods_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDeliveryMethods.CellContentClick

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Removes only the picture and keeps the id and names, so the next save stores NULL in img
        ' for this row.
        pbImage.Image = Nothing
    End Sub
End Class
