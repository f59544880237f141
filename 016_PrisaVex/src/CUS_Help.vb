''' <summary>
''' A lookup dialog that lists customer codes and names from cust_master in a grid and narrows the
''' list as the user types. Radio buttons set two fields, SSearcher (where the typed text must sit)
''' and Scolumn (code or name). Each text change reads both fields to build a LIKE query. The shared
''' dataset dset is refilled on load and on every search. A double-click or Enter copies the current
''' row into supp_code and supp_name and closes the form.
''' </summary>
Public Class CUS_Help
    Inherits MyFrmStyle
    Private dset As New DataSet
    Dim sql As String

    ''' <summary>
    ''' Until a radio button changes them, searches match the typed text anywhere in the name
    ''' column.
    ''' </summary>
    Private SSearcher As Searcher = Searcher._Middle
    Private Scolumn As SearchColumn = SearchColumn._Name

    Public Enum Searcher
        _Begining = 0
        _Middle = 1
        _End = 2
    End Enum
    Public Enum SearchColumn
        _Name = 0
        _Code = 1
    End Enum

    Private Sub CUS_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            connect()

            ' On load the whole table is shown, ordered by code, before any filter applies.
            sql = "select CODE,NAME FROM cust_master order by code"
            Dim MyCmd As New SqlClient.SqlCommand(sql, conn)
            ' Clearing first stops repeated fills from stacking old rows under the cust_master
            ' table.
            dset.Clear()
            Dim Da As New Data.SqlClient.SqlDataAdapter

            Da.SelectCommand = MyCmd

            Da.Fill(dset, "cust_master")

            DataGridView1.DataMember = "cust_master"
            DataGridView1.DataSource = dset

            ' Column 1 is NAME because the query selects CODE then NAME.
            DataGridView1.Columns(1).Width = 180


            conn.Close()

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        ' The outer check needs rows in the table and the inner check needs a non-null code. If
        ' either fails, supp_code and supp_name keep their earlier values. On Error Resume Next
        ' skips any failing statement, such as a missing current row, so the form still closes.
        If (dset.Tables("cust_master").Rows.Count > 0) Then
            If Not IsDBNull(DataGridView1.CurrentRow.Cells(0).Value) Then
                supp_code = DataGridView1.CurrentRow.Cells(0).Value
                supp_name = DataGridView1.CurrentRow.Cells(1).Value
            End If
        End If

        Me.Close()


    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                ' Enter does the same as a double-click, so keyboard and mouse selections give the
                ' same result.
                On Error Resume Next
                If (dset.Tables("cust_master").Rows.Count > 0) Then
                    If Not IsDBNull(DataGridView1.CurrentRow.Cells(0).Value) Then
                        supp_code = DataGridView1.CurrentRow.Cells(0).Value
                        supp_name = DataGridView1.CurrentRow.Cells(1).Value
                    End If
                End If

                Me.Close()

        End Select
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles re.CheckedChanged, rm.CheckedChanged, rb.CheckedChanged
        On Error Resume Next
        ' The handler tells the buttons apart by control name, so renaming rb, rm or re silently
        ' stops that choice from taking effect.
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining
            Case "rm"
                SSearcher = Searcher._Middle
            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Try
            connect()

            ' Table and column names are fixed strings, and only the typed text goes in as @find.
            ' For example, typing AB gives AB% at the beginning (matches ABC), %AB% in the middle
            ' (matches XABY), or %AB at the end (matches XAB).
            Dim _Column As String = "code"
            Dim _Column1 As String = "name"

            Dim _Table As String = "cust_master"

            Dim _Col As String
            Select Case Scolumn
                Case SearchColumn._Code
                    _Col = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            '''''''''''''' START SEARCH FROM BEGINING WITH THE INPUT OF FIRST LETTER  ''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column & " like @find + '%'"
                        Case Searcher._Middle
                            ''''''''''''''''''''IN THE MIDDLE ''''''''''''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column & " like '%' + @find + '%'"
                        Case Searcher._End
                            ''''''''''''''''''''''' END OF WORD ''''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column & " like '%' + @find"
                    End Select
                Case SearchColumn._Name
                    _Col = "name"

                    Select Case SSearcher
                        Case Searcher._Begining
                            '''''''''''''' START SEARCH FROM BEGINING WITH THE INPUT OF FIRST LETTER  ''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column1 & " like @find + '%'"
                        Case Searcher._Middle
                            ''''''''''''''''''''IN THE MIDDLE ''''''''''''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column1 & " like '%' + @find + '%'"
                        Case Searcher._End
                            ''''''''''''''''''''''' END OF WORD ''''''''''''''''''
                            sql = "select code,name from " & _Table & " where " & _Column1 & " like '%' + @find"
                    End Select
            End Select

            Dim MyCmd As New SqlClient.SqlCommand(sql, conn)
            MyCmd.Parameters.AddWithValue("@find", TXTFIND.Text)
            ' Each keystroke empties dset and refills it with only the matching rows, so the grid
            ' always shows the latest filter.
            dset.Clear()
            Dim Da As New Data.SqlClient.SqlDataAdapter

            Da.SelectCommand = MyCmd

            Da.Fill(dset, _Table)

            DataGridView1.DataMember = _Table
            DataGridView1.DataSource = dset
            conn.Close()

            ' The width is set again after rebinding, because the grid may regenerate its columns
            ' when the data source is reassigned.
            DataGridView1.Columns(1).Width = 180


        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' Unlike the searcher buttons, these are matched by their displayed text, so changing the
        ' caption Name or Code leaves Scolumn unchanged.
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        ' Closing without a selection leaves supp_code and supp_name untouched.
        Me.Close()
    End Sub


End Class
