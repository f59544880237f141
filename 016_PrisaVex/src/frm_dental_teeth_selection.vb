''' <summary>
''' A dialog that keeps a grid of chosen teeth in step with the round check boxes on the tooth chart
''' control. Setting TeethData first ticks the chart box whose control name equals each row's
''' teethname, then binds the table to the grid; reading it returns whatever the grid is bound to.
''' After that, each toggle on the chart adds a row (the tooth name, then an empty second value) or
''' removes the matching row, and rebinds the grid. If TeethData was never assigned, toggles change
''' nothing in the table. Cancel and OK only set DialogResult, so the caller reads TeethData after
''' the dialog closes.
''' </summary>
Public Class frm_dental_teeth_selection

    Public Property TeethData As DataTable
        Get
            Return DataGridView1.DataSource
        End Get
        Set(value As DataTable)
            For Each row As DataRow In value.Rows
                CType(Usr_dental_teeth1.Panel1.Controls.Item(row.Item("teethname")), GreenTechCheckBox.RoundCheckBox).Checked = True
            Next
            RefreshgGrid(value)
        End Set
    End Property
    Public Sub RefreshgGrid(ByVal dt As DataTable)
        DataGridView1.DataSource = dt


        DataGridView1.Columns("teethname").ReadOnly = True
        DataGridView1.Columns("teethname").HeaderText = "Teeth"
        DataGridView1.Columns("teethname").DefaultCellStyle.BackColor = Color.WhiteSmoke


        DataGridView1.Columns("teethname").MinimumWidth = 75
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frm_dental_teeth_selection_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    End Sub

    Private Sub Usr_dental_teeth1_TeethChanged(c As GreenTechCheckBox.RoundCheckBox) Handles Usr_dental_teeth1.TeethChanged
        If Not IsNothing(TeethData) Then
            Try


                Dim rows As DataRow() = TeethData.Select("teethname='" & c.Name & "'")

                If rows.Length > 0 Then
                    If c.Checked = False Then
                        TeethData.Rows.Remove(rows(0))
                        RefreshgGrid(TeethData)
                    End If
                Else
                    If c.Checked = True Then
                        TeethData.Rows.Add(c.Name, "")
                        RefreshgGrid(TeethData)
                    End If
                End If
            Catch ex As Exception
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        End If
    End Sub
End Class
