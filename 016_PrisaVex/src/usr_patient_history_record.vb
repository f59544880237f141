' A user control for one patient history record that tracks unsaved edits and can delete its own
' row. Text edits and teeth selections set Changed, but only after the caller sets Loaded. The
' procedure button keeps the chosen teeth DataTable in its Tag. Delete removes the row whose id
' equals ID, and the delete button then disposes the control.
Imports System.Data.SqlClient

Public Class usr_patient_history_record
    Public Property Changed As Boolean
    ''' <summary>
    ''' Until Loaded is True, text edits and teeth picks (for example while fields are being filled)
    ''' leave Changed False.
    ''' </summary>
    Public Property Loaded As Boolean = False
    Public Property ID As Integer

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)

    End Sub

    Public Sub Focues_Control()

    End Sub

    Public Overrides ReadOnly Property Focused As Boolean
        Get
            Return MyBase.Focused
        End Get

    End Property
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)

    End Sub

    Private Sub btn_procedure_Click(sender As Object, e As EventArgs) Handles btn_procedure.Click
        Dim FRM1 As New frm_dental_teeth_selection
        FRM1.Usr_dental_teeth1.ResetAll()
        ' Tag holds the table from the last dialog closed with OK. When Tag is empty, the dialog
        ' starts from a new table with teethname and note columns.
        If Not IsNothing(btn_procedure.Tag) Then
            FRM1.TeethData = btn_procedure.Tag

        Else
            FRM1.Usr_dental_teeth1.ResetAll()
            Dim dt As New DataTable
            dt.Columns.Add("teethname", GetType(String))
            dt.Columns.Add("note", GetType(String))
            FRM1.TeethData = dt
        End If
        If FRM1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Any result other than OK leaves both Tag and Changed as they were.
            btn_procedure.Tag = FRM1.TeethData
            If Loaded Then Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the delete failed; the error has then been shown.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            Dim CONN1 = GetConnection(60)
            Dim sql As String = "delete from cl_patient_check_out where id=" & ID
            Dim Comm1 As New Data.SqlClient.SqlCommand(sql, CONN1)

            Comm1.ExecuteNonQuery()
            CONN1.Close()
            CONN1.Dispose()
            Comm1.Dispose()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Dim result = MsgBox("Are you want to delete selected data?!", "", MsgBoxStyle.YesNo, MsgBoxStyle.Question, MsgBoxStyle.OkOnly)
        If result = MsgBoxResult.Yes Then
            ' When txt_plane is read-only, no database row is deleted and the control is only
            ' disposed.
            If Not txt_plane.ReadOnly Then
                If Not Delete() Then Exit Sub
            End If
            ' Skipped when Delete failed; Delete catches its own errors and shows a message.
            Me.Dispose()
        End If
    End Sub

    Private Sub txt_plane_TextChanged(sender As Object, e As EventArgs) Handles txt_plane.TextChanged
        If Loaded Then Changed = True
    End Sub

    Private Sub txt_complain_TextChanged(sender As Object, e As EventArgs) Handles txt_complain.TextChanged
        If Loaded Then Changed = True
    End Sub
End Class
