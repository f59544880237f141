' A dialog that deactivates one incubator contract, identified by the id given to the constructor,
' after the user picks a reason and may add a note. On load it checks the deactivate right and
' closes itself if the right is missing; otherwise it fills the reason list from the repository.
' The layout helpers place the reason combo and the note box on a 12-column, 2-row grid, and they
' run again on every resize. The deactivate button sends the id, reason code, note and user id to
' the repository, and the dialog result tells the caller whether that succeeded.
Imports MaxBootstrapWinFormsControls

Public Class frm_business_incubator_deactivate
    ''' <summary>
    ''' Fixed at construction and used only as the first argument to DeactivateContract.
    ''' </summary>
    Private ReadOnly _contractId As Integer

    Public Sub New(ByVal contractId As Integer)
        _contractId = contractId
        InitializeComponent()
        ' Runs after InitializeComponent because it positions designer-created controls; its null
        ' checks let it run safely before those controls exist.
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_deactivate", False) Then
            MsgBox("Sorry, no authorization to deactivate incubator contracts.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Deferring the close with BeginInvoke lets the load handler finish first, and Exit
            ' Sub skips loading the reasons.
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Exit Sub
        End If
        LoadReasons()
    End Sub

    Private Sub ApplyProjectFormRules()
        ' The title follows the left panel's width less 4 pixels, with a floor of 250: a 300-pixel
        ' panel gives 296, and a 200-pixel panel gives 250.
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then titlePanel.Size = New Size(Math.Max(250, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        If reasonFieldsGrid Is Nothing OrElse reasonFieldsGrid.GridPanel Is Nothing Then Exit Sub

        Dim panel As TableLayoutPanel = reasonFieldsGrid.GridPanel
        panel.SuspendLayout()
        Try
            panel.AutoSize = True
            panel.BackColor = Color.White
            ConfigureReasonGridStyles(panel)
            MountReasonField(panel, _cmbReason, 0, 0, 12, 50)
            MountReasonField(panel, _txtNote, 0, 1, 12, 120)
            reasonFieldsGrid.MinimumSize = New Size(500, 204)
            reasonFieldsGrid.Visible = True
        Finally
            panel.ResumeLayout(False)
        End Try
    End Sub

    Private Shared Sub ConfigureReasonGridStyles(ByVal panel As TableLayoutPanel)
        If panel Is Nothing Then Exit Sub
        ' The styles are rebuilt only when the counts differ, so repeated resize calls keep the
        ' existing styles; each column gets 100/12, about 8.33 percent.
        If panel.ColumnCount <> 12 OrElse panel.ColumnStyles.Count <> 12 Then
            panel.ColumnStyles.Clear()
            panel.ColumnCount = 12
            For i As Integer = 0 To panel.ColumnCount - 1
                panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / panel.ColumnCount))
            Next
        End If
        If panel.RowCount <> 2 OrElse panel.RowStyles.Count <> 2 Then
            panel.RowStyles.Clear()
            panel.RowCount = 2
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 132.0F))
        End If
    End Sub

    Private Shared Sub MountReasonField(ByVal panel As TableLayoutPanel, ByVal field As Control, ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal columnSpan As Integer, ByVal minimumHeight As Integer)
        If panel Is Nothing OrElse field Is Nothing OrElse field.IsDisposed Then Exit Sub
        ' Indexes are clamped into the grid and the span is capped at the columns left: column 13
        ' on a 12-column grid becomes 11 with a span of 1.
        Dim col As Integer = Math.Max(0, Math.Min(columnIndex, Math.Max(0, panel.ColumnCount - 1)))
        Dim row As Integer = Math.Max(0, Math.Min(rowIndex, Math.Max(0, panel.RowCount - 1)))
        Dim span As Integer = Math.Max(1, Math.Min(columnSpan, panel.ColumnCount - col))
        ' A control owned by another parent is moved into the grid; one already in the grid is
        ' only repositioned, so repeated calls add nothing twice.
        If field.Parent IsNot panel Then
            If field.Parent IsNot Nothing Then field.Parent.Controls.Remove(field)
            panel.Controls.Add(field, col, row)
        Else
            panel.SetCellPosition(field, New TableLayoutPanelCellPosition(col, row))
        End If
        panel.SetColumnSpan(field, span)
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(4)
        field.MinimumSize = New Size(0, minimumHeight)
        field.Visible = True
    End Sub

    Private Sub LoadReasons()
        Try
            Dim dt As DataTable = BusinessIncubatorRepository.LoadDeactivateReasons()
            ' The bound table must hold display_name and reason_code columns.
            _cmbReason.DataSource = dt
            _cmbReason.DisplayMember = "display_name"
            _cmbReason.ValueMember = "reason_code"
        Catch ex As Exception
            MsgBox("Loading deactivate reasons failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Deactivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeactivate.Click
        Try
            ' Nothing when no row is selected, for example after a failed reason load.
            If _cmbReason.SelectedValue Is Nothing Then
                MsgBox("Please select deactivate reason.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If MsgBox("Deactivate this incubator contract?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub
            BusinessIncubatorRepository.DeactivateContract(_contractId, _cmbReason.SelectedValue.ToString(), _txtNote.Text, usr_id)
            ' This is reached only if the repository call did not throw; on failure the dialog
            ' stays open for a retry.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox("Deactivating contract failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
