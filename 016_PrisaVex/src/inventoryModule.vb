' Fills an inventory-period combo box from sc_inv_calender. The query builds a readable label for
' each row with both dates present, the rows are loaded into a DataTable, and the table is bound
' with id as the value and the label as the display text.
Imports System.Data, System.Data.SqlClient

Module inventoryModule
    Public Sub load_inventory_period(ByVal cmb_period As ComboBox)
        Using connection As SqlConnection = Code.GetConnection(60)
            ' If no connection comes back, the combo box is left as it was.
            If connection Is Nothing Then Exit Sub

            Try
                Dim SQL As String

                ' As an example of the label, prd 3, yer 2024 and a to_date in May 2024 give
                ' 3-2024 TO 5-2024. Rows are sorted by the closed column first, then by year and
                ' period.
                SQL = "
SELECT 
    id,
    from_date,
    to_date,yer, prd,
    CAST(prd AS varchar(2)) + '-' + CAST(yer AS varchar(4)) +
    ' TO ' +
    CAST(MONTH(to_date) AS varchar(2)) + '-' + CAST(YEAR(to_date) AS varchar(4)) AS period
FROM sc_inv_calender
WHERE from_date IS NOT NULL
  AND to_date IS NOT NULL
ORDER BY closed, yer, prd;

"

                Using cmd As SqlCommand = New SqlCommand(SQL, connection)
                    Dim dt As New DataTable()
                    dt.Load(cmd.ExecuteReader())

                    cmb_period.DataSource = dt
                    cmb_period.ValueMember = "id"
                    cmb_period.DisplayMember = "period"
                End Using

            Catch ex As Exception
                ' Any query or binding error is shown in a message box, and the sub then returns.
                Code.MsgBox("load_inventory_period: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

End Module
