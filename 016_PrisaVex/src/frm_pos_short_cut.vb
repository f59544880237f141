''' <summary>
''' Hosts Usr_pos_shortcut1 and routes load, shown, resize and the control's own Load through
''' RefreshShortcutForm, which relays out or reloads the control and then repaints.
''' </summary>
Public Class frm_pos_short_cut
    Inherits MyFrmStyle
    ''' <summary>
    ''' Set for the duration of a refresh, so events raised by the refresh itself return at once
    ''' instead of recursing.
    ''' </summary>
    Private isRefreshingShortcutForm As Boolean = False
    Private Sub frm_pos_short_cut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshShortcutForm()
    End Sub

    Private Sub frm_pos_short_cut_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RefreshShortcutForm()
    End Sub

    Private Sub frm_pos_short_cut_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        RefreshShortcutForm()
    End Sub
    Private Sub Usr_pos_shortcut1_Load(sender As Object, e As EventArgs) Handles Usr_pos_shortcut1.Load
        RefreshShortcutForm()
    End Sub
    ''' <summary>
    ''' reloadData True reloads the control's data; the default only recomputes its layout.
    ''' </summary>
    Public Sub RefreshShortcutForm(Optional reloadData As Boolean = False)
        If isRefreshingShortcutForm Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        If Usr_pos_shortcut1 Is Nothing Then Exit Sub

        Try
            isRefreshingShortcutForm = True
            Me.SuspendLayout()
            If reloadData Then
                Usr_pos_shortcut1.RefreshShortcutData(True)
            Else
                Usr_pos_shortcut1.RefreshShortcutLayout()
            End If
            Usr_pos_shortcut1.InvalidateShortcutSurface()
            Me.Invalidate(True)
        Catch ex As Exception
            Code.MsgBox("RefreshShortcutForm: " & ex.Message, "RefreshShortcutForm", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Runs even after an error, so layout is resumed and the flag cleared; a flag left set
            ' would block every later refresh.
            Me.ResumeLayout(True)
            Me.PerformLayout()
            isRefreshingShortcutForm = False
        End Try
    End Sub
End Class
