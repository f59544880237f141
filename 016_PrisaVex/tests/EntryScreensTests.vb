Imports System.Windows.Forms

''' <summary>
''' What three entry screens hand back: the hand-typed serial list, the ticked serials of the POS
''' pick, and the text of a shortcut key.
''' </summary>
Public Class EntryScreensTests

    <Fact>
    Public Sub ManualSerialListSkipsBlankAndRepeatedSerials()
        Using f As New frm_update_serial_manual
            Assert.True(f.Add_Serial(" SN-1 "))
            Assert.True(f.Add_Serial("SN-2"))
            Assert.False(f.Add_Serial("sn-1"))
            Assert.False(f.Add_Serial("  "))
            Dim dt As DataTable = CType(f.dg_multi.DataSource, DataTable)
            Assert.Equal({"SN-1", "SN-2"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("code"))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SerialPickReturnsOnlyTickedSerialsWithTheirWarranty()
        Dim dt As New DataTable
        dt.Columns.Add("Select", GetType(Boolean))
        dt.Columns.Add("code", GetType(String))
        dt.Columns.Add("warranty", GetType(Integer))
        dt.Rows.Add(True, "A1", 365)
        dt.Rows.Add(False, "A2", 0)
        dt.Rows.Add(True, "A3", 0)
        Using f As New frm_select_serial_items
            f.DataGridView1.DataSource = dt
            Dim picked As DataTable = f.Selected_Serials().Tables(0)
            Assert.Equal({"A1", "A3"}, picked.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("code"))).ToArray())
            Assert.Equal("365", CStr(picked.Rows(0)("warranty")))
        End Using
    End Sub

    <Fact>
    Public Sub ShortcutTextPutsModifiersBeforeTheKey()
        Assert.Equal("Ctrl+Shift+F2", frm_get_keys.Key_Text(New KeyEventArgs(Keys.F2 Or Keys.Control Or Keys.Shift)))
        Assert.Equal("Alt", frm_get_keys.Key_Text(New KeyEventArgs(Keys.Menu Or Keys.Alt)))
    End Sub

    <Fact>
    Public Sub CostCentreSaveThatFailsOnCloseKeepsTheScreenOpen()
        ' Answers Yes to the save question, closes every other box.
        Using answer = PosBillRulesTests.AnswerBoxes(New List(Of String)())
            Using f As New Cost_center
                Run(f, "TextBox2_KeyPress", f.TextBox2, New KeyPressEventArgs("M"c))
                f.TextBox2.Text = "Main"
                ' With no server the save fails, as a lost connection does.
                Run(f, "ToolStripButton1_Click", f.closebutton, EventArgs.Empty)
                Assert.False(f.IsDisposed)
                Assert.Equal("Main", f.TextBox2.Text)
            End Using
        End Using
    End Sub

End Class
