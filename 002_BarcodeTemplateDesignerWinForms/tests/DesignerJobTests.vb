' Runs designer features end to end without a database. A display fixture first makes sure an X
' server exists. Each test then builds a FrmTemplateDesigner or a bare LabelDesignerCanvas and
' drives it through private handlers, controls and mouse overrides reached by reflection. The
' reflection helpers look members up by name, so renaming a private method, field or control
' breaks these tests at run time rather than at compile time. Each test instance points the
' configuration and data folders at its own temporary directory, which the save and recovery tests
' read back, and deletes that directory afterwards.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports BarcodeTemplate.Designer.WinForms.Forms
Imports BarcodeTemplate.Designer.WinForms.Services

' The designer form needs an X display: when none is set, a private Xvfb runs while the tests do.
Public Class DisplayFixture
    Implements IDisposable

    ''' <summary>
    ''' This stays Nothing when no server was started, and Dispose relies on that.
    ''' </summary>
    Private ReadOnly _xvfb As Process

    Public Sub New()
        ' An X server is started only on Mono and only when DISPLAY is empty. In any other case
        ' the fixture does nothing.
        If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
        ' Mod binds tighter than +, so the display number is 200 plus the process id modulo 500,
        ' which falls in 200 to 699. For example, a process id of 1234 gives ":434", so test
        ' processes with different ids usually pick different displays.
        Dim display = ":" & (200 + Process.GetCurrentProcess().Id Mod 500).ToString()
        ' This starts a single virtual screen of 1600 by 1000 pixels at 24 bits per pixel.
        _xvfb = Process.Start(New ProcessStartInfo("Xvfb", display & " -screen 0 1600x1000x24") With {.UseShellExecute = False})
        ' The fixed 1.5 second pause gives Xvfb time to start listening before any form tries to
        ' open the display.
        Threading.Thread.Sleep(1500)
        ' DISPLAY is set for the whole process, so every form created later in this run uses the
        ' new server.
        Environment.SetEnvironmentVariable("DISPLAY", display)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only a server that this fixture started, and that is still running, is killed.
        If _xvfb IsNot Nothing AndAlso Not _xvfb.HasExited Then _xvfb.Kill()
    End Sub
End Class

' Designer jobs that need no database, run through the designer form's own handlers.
Public Class DesignerJobTests
    Implements IDisposable, IClassFixture(Of DisplayFixture)

    ''' <summary>
    ''' A fresh GUID for each instance gives each test its own folder, because xUnit creates a new
    ''' class instance for every test.
    ''' </summary>
    Private ReadOnly _home As String = Path.Combine(Path.GetTempPath(), "btd-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Settings, logs and recovery files go under a private folder for each test.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(_home, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(_home, "data"))
        ' Both the XDG variables and the Windows application-data variables are set, so the
        ' folders are redirected whichever set the designer reads.
        Environment.SetEnvironmentVariable("APPDATA", Path.Combine(_home, "config"))
        Environment.SetEnvironmentVariable("LOCALAPPDATA", Path.Combine(_home, "data"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes settings, logs, snapshots and saved labels together. The
        ' existence check covers tests that never created the folder.
        If Directory.Exists(_home) Then Directory.Delete(_home, True)
    End Sub

    Private Shared Function NewDesigner() As FrmTemplateDesigner
        Return New FrmTemplateDesigner()
    End Function

    ''' <summary>
    ''' Finds a non-public instance method by name and calls it with args. A wrong name makes
    ''' GetMethod return Nothing, and the call then fails with a NullReferenceException.
    ''' </summary>
    Private Shared Function Invoke(form As FrmTemplateDesigner, method As String, ParamArray args As Object()) As Object
        Return GetType(FrmTemplateDesigner).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(form As FrmTemplateDesigner, name As String) As FieldInfo
        Return GetType(FrmTemplateDesigner).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Private Shared Function CurrentTemplate(form As FrmTemplateDesigner) As LabelTemplate
        ' The field is read anew on each call, so assertions see whatever template the form holds
        ' after an undo, redo or preset.
        Return DirectCast(Field(form, "_template").GetValue(form), LabelTemplate)
    End Function

    Private Shared Function Member(form As FrmTemplateDesigner, name As String) As Object
        ' Looks up a property by name whether it is public or not, which is how the tests reach
        ' the form's controls.
        Return GetType(FrmTemplateDesigner).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    <Fact>
    Public Sub Toolbar_toolbox_canvas_quick_editor_preset_and_layer_menu_reach_their_handlers()
        Using form = NewDesigner()
            ' The form is shown so that its toolbar and buttons are visible, which PerformClick
            ' needs before it raises Click.
            form.Show()
            DirectCast(Member(form, "btnAddText"), ToolStripButton).PerformClick()
            DirectCast(Member(form, "_btnToolBarcode"), Button).PerformClick()
            ' The form starts with four elements, so the added text and barcode land at indexes 4
            ' and 5.
            Assert.IsType(Of TextElement)(CurrentTemplate(form).Elements(4))
            Assert.IsType(Of BarcodeElement)(CurrentTemplate(form).Elements(5))

            ' Selecting on the canvas puts the element in the property grid; a quick editor moves it.
            Dim barcode = CurrentTemplate(form).Elements(2)
            DirectCast(Member(form, "_canvas"), BarcodeTemplate.Designer.WinForms.Controls.LabelDesignerCanvas).SelectSingleElement(barcode)
            Assert.Same(barcode, DirectCast(Member(form, "_propertyGrid"), PropertyGrid).SelectedObject)
            ' Setting Value raises the control's change event, and the assertion below checks that
            ' the form's handler copied the value to the element.
            DirectCast(Member(form, "_nudQuickX"), NumericUpDown).Value = 3D
            Assert.Equal(3D, barcode.Xmm)
            ' The preset is chosen by its list text, so this string must match an entry exactly.
            DirectCast(Member(form, "_lstPresets"), ListBox).SelectedItem = "Barcode without text"
            ' The Presets pane is not the one showing, so its button is clicked through OnClick.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Member(form, "_btnApplyPreset"), {EventArgs.Empty})
            ' Element 2 is a barcode, so this cast succeeds, and the assertion shows the preset
            ' turned its ShowText off.
            Assert.False(DirectCast(barcode, BarcodeElement).ShowText)

            ' The barcode is still the selected element, so the layer menu's Delete removes it.
            DirectCast(Member(form, "mnuLayerDelete"), ToolStripMenuItem).PerformClick()
            Assert.DoesNotContain(barcode, CurrentTemplate(form).Elements)
        End Using
    End Sub

    <Fact>
    Public Sub Adding_an_element_can_be_undone_and_redone()
        Using form = NewDesigner()
            ' The form is never shown in this test, so its handlers are called directly on the
            ' four-element starting template.
            Assert.Equal(4, CurrentTemplate(form).Elements.Count)
            Invoke(form, "AddTextElement")
            Assert.Equal(5, CurrentTemplate(form).Elements.Count)
            ' Undo restores the count from before the add, and redo brings the added element back
            ' at the end, named "Text".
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
            ' Setting the private file name first gives SaveTemplateXml a path to write to.
            Field(form, "_currentFileName").SetValue(form, fileName)
            Assert.True(CBool(Invoke(form, "SaveTemplateXml", False)))
            Assert.True(CBool(Invoke(form, "SaveTemplateXml", False)))
        End Using

        ' The file is read back with the core serializer after the form is disposed, so the check
        ' covers what is on disk: the four starting elements plus the added barcode last.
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
            ' The snapshot is written while the form is open, and disposing the form afterwards
            ' leaves the file in the redirected data folder.
            Invoke(form, "SaveAutoRecoverySnapshot", False)
        End Using

        Dim snapshot = DesignerAutoRecovery.ListSnapshots().Single(Function(s) s.SnapshotKind = "Auto save")
        ' The snapshot path lies under this test's folder, which shows that the environment
        ' variables redirected recovery storage.
        Assert.StartsWith(_home, snapshot.FilePath)
        Dim restored = DesignerAutoRecovery.LoadTemplate(snapshot, New XmlTemplateSerializer())
        ' AddLineElement appends to the list, so the restored line is the last element.
        Assert.IsType(Of LineElement)(restored.Elements.Last())
        DesignerAutoRecovery.DeleteSnapshot(snapshot)
        ' The folder is fresh for each test, so deleting its only snapshot leaves nothing to
        ' recover.
        Assert.False(DesignerAutoRecovery.HasRecoverableSnapshots())
    End Sub

    ' The canvas takes the mouse as a user gives it: down, move, up at screen points of the elements.
    Private Shared Function CanvasWith(ParamArray elements As LabelElement()) As LabelDesignerCanvas
        Dim template As New LabelTemplate()
        template.Elements.AddRange(elements)
        ' The canvas is sized but never shown; the tests feed it mouse events directly.
        Return New LabelDesignerCanvas() With {.Template = template, .Size = New Size(1200, 900)}
    End Function

    Private Shared Function ElementRect(canvas As LabelDesignerCanvas, element As LabelElement) As Rectangle
        ' Uses the canvas's own private scaling, so the test points follow whatever zoom and
        ' offsets the canvas applies.
        Return DirectCast(GetType(LabelDesignerCanvas).GetMethod("GetScaledElementRect", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(canvas, {element}), Rectangle)
    End Function

    Private Shared Sub Drag(canvas As LabelDesignerCanvas, fromPoint As Point, toPoint As Point)
        ' Each gesture is a mouse-down at fromPoint, then a move and a mouse-up at toPoint;
        ' passing the same point twice makes a plain click.
        For Each [step] In {Tuple.Create("OnMouseDown", fromPoint), Tuple.Create("OnMouseMove", toPoint), Tuple.Create("OnMouseUp", toPoint)}
            ' Each event is a left button with one click and a wheel delta of 0. It is sent
            ' through the protected Control overrides, so the canvas's own mouse handling runs.
            GetType(Control).GetMethod([step].Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(canvas, {New MouseEventArgs(MouseButtons.Left, 1, [step].Item2.X, [step].Item2.Y, 0)})
        Next
    End Sub

    <Fact>
    Public Sub A_click_off_a_diagonal_line_selects_the_element_beneath()
        Dim box As New RectangleElement() With {.Xmm = 10D, .Ymm = 5D, .WidthMm = 30D, .HeightMm = 20D, .FillColor = "#CCCCCC"}
        ' The box and the line share the same 30 by 20 mm rectangle, and the line, added second,
        ' lies above the box.
        Dim line As New LineElement() With {.Xmm = 10D, .Ymm = 5D, .WidthMm = 30D, .HeightMm = 20D}
        Using canvas = CanvasWith(box, line)
            Dim r = ElementRect(canvas, line)
            ' A point 10 px in from the top-right corner lies inside both rectangles but away from
            ' the unrotated line, so the hit test has to fall through to the box.
            Dim nearTopRight As New Point(r.Right - 10, r.Top + 10)
            Drag(canvas, nearTopRight, nearTopRight)
            Assert.Same(box, canvas.SelectedElement)

            ' Turned 90 degrees, the line runs from the top-right corner, so the same click takes it.
            line.Rotation = ElementRotation.Rotate90
            ' Clearing the selection first means the next click's selection can only come from a
            ' new hit.
            canvas.ClearSelection()
            Drag(canvas, nearTopRight, nearTopRight)
            Assert.Same(line, canvas.SelectedElement)
        End Using
    End Sub

    <Fact>
    Public Sub Dragging_a_west_handle_past_the_east_edge_keeps_the_east_edge()
        Dim box As New RectangleElement() With {.Xmm = 10D, .Ymm = 5D, .WidthMm = 20D, .HeightMm = 10D, .FillColor = "#CCCCCC"}
        Using canvas = CanvasWith(box)
            canvas.SelectSingleElement(box)
            Dim r = ElementRect(canvas, box)
            ' The west handle, at the midpoint of the left edge, is dragged 40 px past the right
            ' edge.
            Drag(canvas, New Point(r.Left, r.Top + r.Height \ 2), New Point(r.Right + 40, r.Top + r.Height \ 2))
            ' The width stops at 0.5 mm and the east edge stays at 10 + 20 = 30 mm, so Xmm ends at
            ' 29.5 rather than the box flipping over.
            Assert.Equal(0.5D, box.WidthMm)
            Assert.Equal(30D, box.Xmm + box.WidthMm)
        End Using
    End Sub

    <Fact>
    Public Sub A_snapped_west_resize_keeps_an_east_edge_that_is_off_the_grid()
        Dim box As New RectangleElement() With {.Xmm = 10D, .Ymm = 5D, .WidthMm = 20.3D, .HeightMm = 10D, .FillColor = "#CCCCCC"}
        Using canvas = CanvasWith(box)
            canvas.SnapToGrid = True
            canvas.GridSizeMm = 1D
            canvas.SelectSingleElement(box)
            Dim r = ElementRect(canvas, box)
            ' About 2 mm to the right: the west edge snaps to 12 mm, the east edge stays at 30.3 mm.
            Drag(canvas, New Point(r.Left, r.Top + r.Height \ 2), New Point(r.Left + r.Width \ 10, r.Top + r.Height \ 2))
            Assert.Equal(12D, box.Xmm)
            ' Only the west edge is snapped, so the width becomes 30.3 - 12 = 18.3 mm, which is
            ' not a whole number.
            Assert.Equal(30.3D, box.Xmm + box.WidthMm)
        End Using
    End Sub
End Class
