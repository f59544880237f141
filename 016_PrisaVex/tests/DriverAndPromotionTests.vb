Imports System.Windows.Forms

''' <summary>
''' The document search, the lab job history, the promotion rules and the mail sender, as a
''' user's clicks reach them with no database behind them.
''' </summary>
Public Class DriverAndPromotionTests

    <Fact>
    Public Sub SearchWithoutTheAnyStatusLooksForOpenDocuments()
        Using f As New frm_find_document
            ' A user without the delete right loses Any and Deleted; nothing is selected yet.
            f.cmb_doc_status.Items.Remove("Any")
            f.cmb_doc_status.Items.Remove("Deleted")
            ' The queries compare the status with the code O.
            Assert.Equal("O", f.Get_Status())
        End Using
    End Sub

    <Fact>
    Public Sub LabOperationWithNoStatusSelectsAsPending()
        Using New ModalBoxCloser()
            Using f As New frm_lab_job_list
                f.Show()
                ' The history query's columns; a null status counts as pending.
                Dim history As New DataTable
                For Each name In {"status", "doc_ref", "trn", "closed_time", "status_name", "delete_user", "delete_time", "deleted_reason"}
                    history.Columns.Add(name)
                Next
                history.Rows.Add(Nothing, "LJO/1", "7", Nothing, "Cutting")
                f.dg_history.DataSource = history
                f.dg_history.CurrentCell = f.dg_history.Rows(0).Cells("status_name")
                Raise(f.dg_history, "OnCellClick", New DataGridViewCellEventArgs(f.dg_history.Columns("status_name").Index, 0))
                Assert.True(f.btn_close.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PriorityBoxShowsThePriorityThatIsSaved()
        Using New ModalBoxCloser()
            Using f As New frm_promotion_setup
                f.Show()
                ' The save reads the box as a whole number; a fraction is saved as 100.
                f.txt_priority_no.Text = "12.5"
                Run(f, "NumericRuleText_Validating", f.txt_priority_no, New System.ComponentModel.CancelEventArgs())
                Assert.Equal("100", f.txt_priority_no.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NewSenderAfterClearHasNoSignature()
        Using f As New frm_mail_sender_master
            ' A sender loaded by double-click brings its signature.
            f.btn_mail_signature.Tag = "{\rtf1 Regards, Old Sender}"
            f.Button16.PerformClick()
            Assert.Equal("", f.btn_mail_signature.Tag)
        End Using
    End Sub

End Class
