Partial Class SchedualBillSummaryCardList
    Inherits UserControl

    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'SchedualBillSummaryCardList
        '
        Name = "SchedualBillSummaryCardList"
        Size = New Size(807, 347)
        ResumeLayout(False)
    End Sub

End Class
