Imports System.Windows.Forms

''' <summary>
''' The agent master's price list, the inventory alert's refresh and the stationery import's
''' names, as a user's clicks and sheet reach them with no database behind them.
''' </summary>
Public Class PeriodCloseAndLabStatusTests

    <Fact>
    Public Sub AgentWhosePricesCannotLoadSaysSoBeforeTheOldListIsSaved()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_mn_agent_master
                f.Show()
                ' A row as the agent list loads it.
                Dim agents As New DataTable
                For Each name In {"id", "name", "country", "charge", "contact", "address", "email", "acc_ref", "modifiy_date"}
                    agents.Columns.Add(name)
                Next
                agents.Rows.Add("7", "Agent", "SA", "0", "", "", "", "", Nothing)
                f.DataGridView1.DataSource = agents
                f.DataGridView1.Rows(0).Selected = True
                shown.Clear()
                ScreenReflection.Run(f, "DataGridView1_DoubleClick", f.DataGridView1, EventArgs.Empty)
                ' The connection message, then the price list's own.
                Assert.Equal(2, shown.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub InventoryAlertThatCannotReadLocationsShowsNoSecondError()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_inv_alert
                f.Show()
                shown.Clear()
                f.Button3.PerformClick()
                ' The connection message and the location query's error, nothing more.
                Assert.Equal(2, shown.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StationeryImportKeepsTheApostropheOfAName()
        Using f As New frm_imports_items_stationary
            ' Names reach the database as parameters; only double quotes are dropped.
            Assert.Equal("Kid's Pen", f.Filter_String("Kid's ""Pen"""))
        End Using
    End Sub

End Class
