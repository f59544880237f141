Imports System.IO
Imports System.Reflection
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Designer.WinForms.Forms
Imports BarcodeTemplate.Designer.WinForms.Services

' The designer form needs an X display: when none is set, a private Xvfb runs while the tests do.
Public Class DisplayFixture
    Implements IDisposable

    Private ReadOnly _xvfb As Process

    Public Sub New()
        If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
        Dim display = ":" & (200 + Process.GetCurrentProcess().Id Mod 500).ToString()
        _xvfb = Process.Start(New ProcessStartInfo("Xvfb", display & " -screen 0 1600x1000x24") With {.UseShellExecute = False})
        Threading.Thread.Sleep(1500)
        Environment.SetEnvironmentVariable("DISPLAY", display)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _xvfb IsNot Nothing AndAlso Not _xvfb.HasExited Then _xvfb.Kill()
    End Sub
End Class

' Designer jobs that need no database, run through the designer form's own handlers.
Public Class DesignerJobTests
    Implements IDisposable, IClassFixture(Of DisplayFixture)

    Private ReadOnly _home As String = Path.Combine(Path.GetTempPath(), "btd-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Settings, logs and recovery files go under a private folder for each test.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(_home, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(_home, "data"))
        Environment.SetEnvironmentVariable("APPDATA", Path.Combine(_home, "config"))
        Environment.SetEnvironmentVariable("LOCALAPPDATA", Path.Combine(_home, "data"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(_home) Then Directory.Delete(_home, True)
    End Sub

    Private Shared Function NewDesigner() As FrmTemplateDesigner
        Return New FrmTemplateDesigner()
    End Function

    Private Shared Function Invoke(form As FrmTemplateDesigner, method As String, ParamArray args As Object()) As Object
        Return GetType(FrmTemplateDesigner).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(form As FrmTemplateDesigner, name As String) As FieldInfo
        Return GetType(FrmTemplateDesigner).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Private Shared Function CurrentTemplate(form As FrmTemplateDesigner) As LabelTemplate
        Return DirectCast(Field(form, "_template").GetValue(form), LabelTemplate)
    End Function

    Private Shared Function Member(form As FrmTemplateDesigner, name As String) As Object
        Return GetType(FrmTemplateDesigner).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    <Fact>
    Public Sub Toolbar_toolbox_canvas_quick_editor_preset_and_layer_menu_reach_their_handlers()
        Using form = NewDesigner()
            form.Show()
            DirectCast(Member(form, "btnAddText"), ToolStripButton).PerformClick()
            DirectCast(Member(form, "_btnToolBarcode"), Button).PerformClick()
            Assert.IsType(Of TextElement)(CurrentTemplate(form).Elements(4))
            Assert.IsType(Of BarcodeElement)(CurrentTemplate(form).Elements(5))

            ' Selecting on the canvas puts the element in the property grid; a quick editor moves it.
            Dim barcode = CurrentTemplate(form).Elements(2)
            DirectCast(Member(form, "_canvas"), BarcodeTemplate.Designer.WinForms.Controls.LabelDesignerCanvas).SelectSingleElement(barcode)
            Assert.Same(barcode, DirectCast(Member(form, "_propertyGrid"), PropertyGrid).SelectedObject)
            DirectCast(Member(form, "_nudQuickX"), NumericUpDown).Value = 3D
            Assert.Equal(3D, barcode.Xmm)
            DirectCast(Member(form, "_lstPresets"), ListBox).SelectedItem = "Barcode without text"
            ' The Presets pane is not the one showing, so its button is clicked through OnClick.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Member(form, "_btnApplyPreset"), {EventArgs.Empty})
            Assert.False(DirectCast(barcode, BarcodeElement).ShowText)

            DirectCast(Member(form, "mnuLayerDelete"), ToolStripMenuItem).PerformClick()
            Assert.DoesNotContain(barcode, CurrentTemplate(form).Elements)
        End Using
    End Sub

    <Fact>
    Public Sub Adding_an_element_can_be_undone_and_redone()
        Using form = NewDesigner()
            Assert.Equal(4, CurrentTemplate(form).Elements.Count)
            Invoke(form, "AddTextElement")
            Assert.Equal(5, CurrentTemplate(form).Elements.Count)
            Invoke(form, "UndoTemplateChange")
            Assert.Equal(4, CurrentTemplate(form).Elements.Count)
            Invoke(form, "RedoTemplateChange")
            Assert.Equal(5, CurrentTemplate(form).Elements.Count)
            Assert.Equal("Text", CurrentTemplate(form).Elements(4).Name)
        End Using
    End Sub

    <Fact>
    Public Sub Saving_writes_the_template_file_and_backs_up_the_old_one()
        Directory.CreateDirectory(_home)
        Dim fileName = Path.Combine(_home, "label.xml")
        Using form = NewDesigner()
            Invoke(form, "AddBarcodeElement")
            Field(form, "_currentFileName").SetValue(form, fileName)
            Assert.True(CBool(Invoke(form, "SaveTemplateXml", False)))
            Assert.True(CBool(Invoke(form, "SaveTemplateXml", False)))
        End Using

        Dim reopened = New XmlTemplateSerializer().Deserialize(File.ReadAllText(fileName))
        Assert.Equal(5, reopened.Elements.Count)
        Assert.IsType(Of BarcodeElement)(reopened.Elements(4))
        ' The second save found the first file in place and copied it to the backups first.
        Assert.Contains(DesignerAutoRecovery.ListSnapshots(), Function(s) s.SnapshotKind = "Backup" AndAlso Path.GetFileName(s.FilePath).Contains("label"))
    End Sub

    <Fact>
    Public Sub Auto_recovery_snapshot_lists_reloads_and_deletes()
        Using form = NewDesigner()
            Invoke(form, "AddLineElement")
            Invoke(form, "SaveAutoRecoverySnapshot", False)
        End Using

        Dim snapshot = DesignerAutoRecovery.ListSnapshots().Single(Function(s) s.SnapshotKind = "Auto save")
        Assert.StartsWith(_home, snapshot.FilePath)
        Dim restored = DesignerAutoRecovery.LoadTemplate(snapshot, New XmlTemplateSerializer())
        Assert.IsType(Of LineElement)(restored.Elements.Last())
        DesignerAutoRecovery.DeleteSnapshot(snapshot)
        Assert.False(DesignerAutoRecovery.HasRecoverableSnapshots())
    End Sub
End Class
