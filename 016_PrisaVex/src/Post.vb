''' <summary>
''' Asks how a document is saved: posted (status "P") or kept open (status "O") for later edits.
''' The caller reads status after an OK; Cancel saves nothing. Posting a document type that has a
''' post right in the user's role (Code.Rights.post_*) needs that right, or a login that grants it.
''' </summary>
Public Class Post

    Public Property status As String
    Private ReadOnly doc_type As String

    Public Sub New(ByVal doc_type As String)
        InitializeComponent()
        Me.doc_type = doc_type
        Text = "Save " & doc_type
    End Sub

    ''' <summary>
    ''' The right that posting this document type needs; Nothing when the type has none.
    ''' </summary>
    Friend Shared Function PostRight(ByVal doc_type As String) As Code.Rights?
        Select Case UCase(doc_type)
            Case "IN" : Return Code.Rights.post_salesinv
            Case "PO" : Return Code.Rights.post_po
            Case "PINV" : Return Code.Rights.post_pinv
            Case "GRN" : Return Code.Rights.post_grn
            Case "PR" : Return Code.Rights.post_pr
            Case "DT" : Return Code.Rights.post_salesdelivery
            Case "QU" : Return Code.Rights.post_salesQutation
        End Select
        Return Nothing
    End Function

    Private Sub btn_post_Click(sender As Object, e As EventArgs) Handles btn_post.Click
        Dim right As Code.Rights? = PostRight(doc_type)
        If right.HasValue AndAlso Not Code.GetRights(right.Value) Then Exit Sub
        status = "P"
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btn_open_Click(sender As Object, e As EventArgs) Handles btn_open.Click
        status = "O"
        DialogResult = DialogResult.OK
    End Sub

End Class
