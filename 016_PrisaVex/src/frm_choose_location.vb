' Lets the user pick a working location from buttons built from the rows of sc_loc. Clicking a
' button stores its code and name in Default_Location_Code and Default_Location_Name and closes
' the dialog with OK. On Load the form fills the buttons first, and if there is exactly one
' location it clicks that button itself, so the dialog returns OK with no user input. Button2
' returns Cancel instead, and any load error is shown in a message box.
Imports System.Data.SqlClient
Public Class frm_choose_location
    Public Sub load_locations()
        Try
            Me.FlowLayoutPanel1.Controls.Clear()
            Dim ds As New DataSet

            Using cn As SqlClient.SqlConnection = GetConnection(60)
            Dim stquery As String = "select * from sc_loc;"
            Dim com As New SqlClient.SqlCommand(stquery, cn)
            com.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(com)
            da.Fill(ds, "sc_loc")
            ' Each row becomes one 80x100 button whose Tag holds Code and whose Text holds Name;
            ' the click handler reads both back. For example, three rows give three buttons in the
            ' panel's flow order.
            For Each ro As DataRow In ds.Tables(0).Rows()
                Dim btnloc As New Button()
                btnloc.Tag = ro("Code")
                btnloc.Text = ro("Name")
                btnloc.Size = New Size(80, 100)
                AddHandler btnloc.Click, AddressOf btn_location_Click
                Me.FlowLayoutPanel1.Controls.Add(btnloc)
            Next
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            com.Dispose()
            da.Dispose()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private WithEvents btn_location As Button
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_choose_location_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call load_locations()
        ' The count is taken after loading, so a single location skips the choice. With zero or
        ' several locations the dialog waits for the user.
        If Me.FlowLayoutPanel1.Controls.Count = 1 Then
            Call btn_location_Click(FlowLayoutPanel1.Controls(0), New EventArgs())
        End If
    End Sub

    Private Sub btn_location_Click(sender As Object, e As EventArgs) Handles btn_location.Click
        ' Only a sender with a Tag is accepted; otherwise the globals and DialogResult stay
        ' unchanged and the dialog stays open.
        If Not IsNothing(sender.tag) Then
            Default_Location_Code = sender.tag
            Default_Location_Name = sender.text
            Me.DialogResult = Global.System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
