' Fills a list from the auto-recovery snapshots, each row's Tag holding its snapshot, and acts on
' the single selected row. Open, by button or double-click, loads that snapshot with the XML
' serializer into SelectedTemplate and closes with OK. A load failure is reported and the dialog
' stays open. Delete removes the snapshot without asking and rebuilds the list.
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Designer.WinForms.Services

Namespace Dialogs
    ''' <summary>
    ''' Lists the auto-save and backup snapshots; Open hands the chosen one to the designer.
    ''' </summary>
    Public Class FrmRecoveryManager
        Inherits LabelDialogBase

        Private ReadOnly _list As New ListView() With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False}

        Public Property SelectedTemplate As LabelTemplate

        Public Sub New()
            MyBase.New("Recovery", 760, 420)
            _list.Columns.Add("Saved", 140)
            _list.Columns.Add("Kind", 80)
            _list.Columns.Add("Template", 200)
            _list.Columns.Add("Source file", 300)
            AddFill(_list)
            AddButton("Close", Nothing, DialogResult.Cancel)
            AddButton("Open", AddressOf OpenSelected)
            AddButton("Delete", AddressOf DeleteSelected)
            AddButton("Open folder", Sub() DesignerAutoRecovery.OpenRecoveryFolder())
            AddHandler _list.DoubleClick, AddressOf OpenSelected
            FillList()
        End Sub

        Private Sub FillList()
            _list.Items.Clear()
            For Each snapshot In DesignerAutoRecovery.ListSnapshots()
                ' The snapshot object rides in Tag, so Open and Delete act on it directly rather
                ' than on the displayed text.
                Dim item As New ListViewItem({snapshot.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"), snapshot.SnapshotKind, snapshot.DisplayName, snapshot.SourceFile}) With {.Tag = snapshot}
                _list.Items.Add(item)
            Next
        End Sub

        Private Function Selected() As RecoverySnapshot
            ' Returns Nothing when no row is selected or the Tag is not a RecoverySnapshot; with
            ' MultiSelect off there is at most one selected row.
            Return If(_list.SelectedItems.Count = 0, Nothing, TryCast(_list.SelectedItems(0).Tag, RecoverySnapshot))
        End Function

        Private Sub OpenSelected(sender As Object, e As EventArgs)
            If Selected() Is Nothing Then Return
            Try
                SelectedTemplate = DesignerAutoRecovery.LoadTemplate(Selected(), New XmlTemplateSerializer())
                ' Setting DialogResult closes the modal dialog and signals the caller to read
                ' SelectedTemplate.
                DialogResult = DialogResult.OK
            Catch ex As Exception
                ShowError(ex, "Open snapshot")
            End Try
        End Sub

        Private Sub DeleteSelected(sender As Object, e As EventArgs)
            If Selected() Is Nothing Then Return
            DesignerAutoRecovery.DeleteSnapshot(Selected())
            ' Rebuilding the list drops the deleted row and leaves nothing selected.
            FillList()
        End Sub
    End Class
End Namespace
