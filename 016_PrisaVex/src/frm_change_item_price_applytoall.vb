''' <summary>
''' A dialog for choosing how to set a new item price: a fixed price, a percentage of average cost,
''' or a percentage from the sales price. Each option's radio button enables only its own group box
''' and moves focus to that group's text box. Every text box falls back to 0 when it loses focus
''' holding non-numeric text. OK and Cancel only set DialogResult, so the caller reads the chosen
''' option and values after the dialog closes.
''' </summary>
Public Class frm_change_item_price_applytoall

    Private Sub rd_fix_price_CheckedChanged(sender As Object, e As EventArgs) Handles rd_fix_price.CheckedChanged
        gp_fix_price.Enabled = rd_fix_price.Checked
        If rd_fix_price.Checked = True Then
            txt_price.Focus()
        End If
    End Sub

    Private Sub rd_perc_avg_cost_CheckedChanged(sender As Object, e As EventArgs) Handles rd_perc_avg_cost.CheckedChanged
        gp_perc_avg_cost.Enabled = rd_perc_avg_cost.Checked
        If rd_perc_avg_cost.Checked = True Then
            txt_percentage.Focus()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validate runs the focused box's Validated handler first, so text like "12a" is already 0
        ' when the caller reads it.
        Validate()

        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_change_item_price_applytoall_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape reuse the button handlers, so both keys give the same result as
                ' clicking.
                Button1_Click(sender, New System.EventArgs())
            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs())
        End Select
    End Sub

    Private Sub frm_change_item_price_applytoall_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub txt_price_Validated(sender As Object, e As EventArgs) Handles txt_price.Validated
        If Not(IsNumeric(txt_price.Text)) Then
            txt_price.Text = 0
        End If
    End Sub

    Private Sub txt_percentage_Validated(sender As Object, e As EventArgs) Handles txt_percentage.Validated
        If Not(IsNumeric(txt_percentage.Text)) Then
            txt_percentage.Text = 0
        End If
    End Sub

    Private Sub frm_change_item_price_applytoall_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' When the options share a container, checking this one first makes the fixed-price
        ' handler run, even if that option starts checked.
        rd_perc_avg_cost.Checked = True
        ' The fixed-price option ends up selected.
        rd_fix_price.Checked = True

        txt_price.Focus()
    End Sub

    Private Sub rd_perc_from_sales_price_CheckedChanged(sender As Object, e As EventArgs) Handles rd_perc_from_sales_price.CheckedChanged
        gp_perc_from_sales_price.Enabled = rd_perc_from_sales_price.Checked
        If rd_perc_from_sales_price.Checked = True Then
            txt_perc_from_sale_price.Focus()
        End If
    End Sub

    Private Sub txt_perc_from_sale_price_TextChanged(sender As Object, e As EventArgs) Handles txt_perc_from_sale_price.TextChanged

    End Sub

    Private Sub txt_perc_from_sale_price_Validated(sender As Object, e As EventArgs) Handles txt_perc_from_sale_price.Validated
        If Not (IsNumeric(txt_perc_from_sale_price.Text)) Then
            txt_perc_from_sale_price.Text = 0
        End If
    End Sub
End Class
