' Drives four screens: the kids info popup, the batch chooser, the dental patient finder and the
' laundry statement report. Each is reached through a shown form, a private event handler called
' by reflection, or a constructor, while ModalBoxCloser dismisses any message boxes. The batch
' test puts its own dataset into the chooser's field and grid, then feeds scans through the
' private scan text box. The check-in test inspects the message texts the closer records.
Imports System.Windows.Forms

''' <summary>
''' The kids' popup age, the batch chooser's single-batch scans, the clinic's check-in of a patient
''' with no appointment and the laundry receipt's page setup.
''' </summary>
Public Class KidsInfoAndBatchChooserTests

    <Fact>
    Public Sub KidsAgeRisesOnlyOnTheBirthday()
        Using New ModalBoxCloser()
            Using f As New pop_pos_kids_info
                f.Show()
                ' Six years old tomorrow, so five today.
                f.DateTimePicker1.Value = Date.Today.AddYears(-6).AddDays(1)
                ' Born six years ago tomorrow: the birthday has not come yet, so the age is 5, not
                ' 6.
                Assert.Equal("5", f.lbl_age.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SingleBatchScanMovesTheQuantityToTheScannedBatch()
        Using New ModalBoxCloser()
            Using f As New pop_choose_batch_ref With {.SingleBatch = True}
                f.Show()
                ' Lets the shown form process its pending messages before the test replaces its
                ' data.
                Application.DoEvents()
                Dim ds As New DataSet
                Dim t = ds.Tables.Add("batches")
                t.Columns.Add("batch_ref")
                t.Columns.Add("expired", GetType(Integer))
                t.Columns.Add("Qty", GetType(Decimal))
                t.Columns.Add("on_hand", GetType(Decimal))
                ' Both batches start with Qty 0 and 5 on hand.
                t.Rows.Add("B1", 30, 0D, 5D)
                t.Rows.Add("B2", 30, 0D, 5D)
                f.dst_batches = ds
                f.DataGridView1.DataSource = ds
                f.DataGridView1.DataMember = "batches"
                Dim scan = DirectCast(Field(f, "_scanTextBox").GetValue(f), TextBox)
                For Each batch In {"B1", "B2"}
                    scan.Text = batch
                    Run(f, "ScanBatchTextBox_KeyDown", scan, New KeyEventArgs(Keys.Enter))
                Next
                ' With SingleBatch set, scanning B1 and then B2 leaves B1 at 0 and B2 at 1: the
                ' quantity follows the last scanned batch instead of adding up over both.
                Assert.Equal({0D, 1D}, t.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("Qty"))).ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CheckInIsNotReportedForAPatientWithNoAppointment()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New pop_dental_find_pateint
                f.Show()
                ' What the label shows once a patient with no appointments is selected.
                f.lbl_last_appointment.Text = "0"
                Run(f, "LinkLabel1_LinkClicked", f.LinkLabel1, New LinkLabelLinkClickedEventArgs(Nothing))
                Assert.DoesNotContain("Patient Checked In ", shown)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LaundryReceiptPrintsUpright()
        Using New ModalBoxCloser()
            Dim report As New html_laundry_statement(Nothing)
            ' The report's constructor must leave the orientation value as "1" under the current
            ' user's page setup key; the test reads the real registry and does not restore the
            ' value.
            Assert.Equal("1", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\PageSetup", "orientation", Nothing))
        End Using
    End Sub

End Class
