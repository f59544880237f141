' Implements the designer form's layer and arrangement commands: rename, copy, paste, duplicate,
' lock and visibility toggles, align and distribute, plus zoom combo handling and the layer list
' that mirrors the template's elements. Every command that changes the template calls
' BeginDesignerChange before touching any element and AfterTemplateMutated(True) afterwards. Layer
' list rows carry a LayerListRowTag stamped with a version that goes up on each rebuild, so rows
' from an older rebuild can be told apart. The _updatingLayerList, _updatingZoomCombo and
' _restoringHistory flags make event handlers ignore changes the code makes itself. Layer list
' selection reaches the canvas through a deferred BeginInvoke.
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports System.Globalization

Namespace Forms

	Partial Public Class FrmTemplateDesigner
		Inherits System.Windows.Forms.Form

		''' <summary>
		''' Runs only when exactly one element is selected. Blank input, or a name that after
		''' uniquing equals the current one, returns before BeginDesignerChange, so nothing is
		''' recorded.
		''' </summary>
		Private Sub RenameSelectedLayer()

			If _canvas Is Nothing OrElse _canvas.SelectedElements.Count <> 1 Then

				Return
			End If

			Dim element As LabelElement = _canvas.SelectedElements(0)

			If element Is Nothing Then

				Return
			End If

			' The prompt is prefilled with ElementCaption, so an unnamed element shows its runtime
			' type name as the starting text.
			Dim newName As String = InputBox("Layer name:", "Rename Layer", ElementCaption(element))

			If newName Is Nothing Then

				Return
			End If

			newName = newName.Trim()
			If String.IsNullOrWhiteSpace(newName) Then

				Return
			End If

			' The element itself is passed along with the requested name. The equality check below
			' then drops renames that end up unchanged.
			newName = MakeUniqueElementNameForElement(newName, element)

			If element.Name = newName Then

				Return
			End If

			BeginDesignerChange()
			element.Name = newName
			AfterTemplateMutated(True)
		End Sub

		''' <summary>
		''' Replaces the clipboard contents with clones made with 0 and False as arguments. The
		''' template is not mutated, so no designer change begins; only the UI state is refreshed.
		''' </summary>
		Private Sub CopySelectedElements()

			_clipboardElements.Clear()

			For Each element As LabelElement In _canvas.SelectedElements

				_clipboardElements.Add(CloneElement(element, 0D, False))
			Next

			UpdateUiState()
		End Sub

		''' <summary>
		''' Each clipboard entry is cloned again with 2 and True as arguments, so the clipboard
		''' keeps its own copies and can be pasted repeatedly. Clones are clamped, appended to the
		''' end of Elements, which puts them at the top of the layer list, and then become the
		''' canvas selection.
		''' </summary>
		Private Sub PasteClipboardElements()

			If _clipboardElements.Count = 0 OrElse _template Is Nothing Then

				Return
			End If

			' Elements may be Nothing, so it is created here before Add is called.
			If _template.Elements Is Nothing Then

				_template.Elements = New List(Of LabelElement)
			End If

			BeginDesignerChange()

			Dim newElements As New List(Of LabelElement)

			For Each element As LabelElement In _clipboardElements

				Dim clone As LabelElement = CloneElement(element, 2D, True)

				ClampElementToPage(clone)
				_template.Elements.Add(clone)
				newElements.Add(clone)
			Next

			_canvas.SelectElements(newElements)
			AfterTemplateMutated(True)
		End Sub

		''' <summary>
		''' Works like paste, but clones the current canvas selection directly without going through
		''' the clipboard.
		''' </summary>
		Private Sub DuplicateSelectedElements()

			Dim sourceElements As List(Of LabelElement) = _canvas.SelectedElements

			If sourceElements.Count = 0 OrElse _template Is Nothing Then

				Return
			End If

			If _template.Elements Is Nothing Then

				_template.Elements = New List(Of LabelElement)
			End If

			BeginDesignerChange()

			Dim newElements As New List(Of LabelElement)

			For Each element As LabelElement In sourceElements

				Dim clone As LabelElement = CloneElement(element, 2D, True)

				ClampElementToPage(clone)
				_template.Elements.Add(clone)
				newElements.Add(clone)
			Next

			_canvas.SelectElements(newElements)
			AfterTemplateMutated(True)
		End Sub

		Private Sub ToggleSelectedLocked()

			Dim selectedElements As List(Of LabelElement) = _canvas.SelectedElements

			If selectedElements.Count = 0 Then

				Return
			End If

			' Locks all the selected elements if any non-null one is unlocked, and unlocks only
			' when every one is already locked. Example: two locked and one unlocked element all
			' end up locked.
			Dim shouldLock As Boolean = selectedElements.Any(Function(element) element IsNot Nothing AndAlso Not element.Locked)

			BeginDesignerChange()

			For Each element As LabelElement In selectedElements

				If element IsNot Nothing Then
					element.Locked = shouldLock
				End If
			Next

			AfterTemplateMutated(True)
		End Sub

		Private Sub ToggleSelectedVisible()

			Dim selectedElements As List(Of LabelElement) = _canvas.SelectedElements

			If selectedElements.Count = 0 Then

				Return
			End If

			' Uses the same rule as locking: a single hidden element makes the whole selection
			' visible, and only an all-visible selection gets hidden.
			Dim shouldShow As Boolean = selectedElements.Any(Function(element) element IsNot Nothing AndAlso Not element.Visible)

			BeginDesignerChange()

			For Each element As LabelElement In selectedElements

				If element IsNot Nothing Then
					element.Visible = shouldShow
				End If
			Next

			AfterTemplateMutated(True)
		End Sub

		''' <summary>
		''' Only unlocked selected elements are moved, and at least two are needed. The bounds come
		''' from the whole unlocked group, not from the page.
		''' </summary>
		Private Sub AlignSelectedElements(command As ArrangeCommand)

			Dim selectedElements As List(Of LabelElement) = GetUnlockedSelection()

			If selectedElements.Count < 2 Then

				Return
			End If

			BeginDesignerChange()

			Dim minX As Decimal = selectedElements.Min(Function(element) element.Xmm)
			Dim minY As Decimal = selectedElements.Min(Function(element) element.Ymm)
			Dim maxX As Decimal = selectedElements.Max(Function(element) element.Xmm + element.WidthMm)
			Dim maxY As Decimal = selectedElements.Max(Function(element) element.Ymm + element.HeightMm)
			' Example: X=10 with width 20 and X=50 with width 10 give minX 10, maxX 60 and centerX
			' 35. Horizontal centering then sets X to 25 and 30.
			Dim centerX As Decimal = (minX + maxX) / 2D
			Dim centerY As Decimal = (minY + maxY) / 2D
			' For SameWidth and SameHeight, the canvas's SelectedElement is the size source when
			' set, even if it is locked; otherwise the first unlocked element is used.
			Dim reference As LabelElement = If(_canvas.SelectedElement, selectedElements(0))

			For Each element As LabelElement In selectedElements
				Select Case command
					Case ArrangeCommand.AlignLeft
						element.Xmm = minX
					Case ArrangeCommand.AlignRight
						element.Xmm = maxX - element.WidthMm
					Case ArrangeCommand.AlignTop
						element.Ymm = minY
					Case ArrangeCommand.AlignBottom
						element.Ymm = maxY - element.HeightMm
					Case ArrangeCommand.AlignHorizontalCenter
						element.Xmm = centerX - (element.WidthMm / 2D)
					Case ArrangeCommand.AlignVerticalCenter
						element.Ymm = centerY - (element.HeightMm / 2D)
					Case ArrangeCommand.SameWidth
						element.WidthMm = reference.WidthMm
					Case ArrangeCommand.SameHeight
						element.HeightMm = reference.HeightMm
				End Select

				' Rounding and clamping run after each element is moved, so near a page edge the
				' clamp can push an element off the shared line.
				RoundElementBounds(element)
				ClampElementToPage(element)
			Next

			AfterTemplateMutated(True)
		End Sub

		''' <summary>
		''' Needs three unlocked elements. Sorting by leading edge keeps the first element's start
		''' and the last element's far edge fixed, and spreads the free space into equal gaps.
		''' </summary>
		Private Sub DistributeSelectedElements(horizontal As Boolean)

			Dim selectedElements As List(Of LabelElement) = GetUnlockedSelection()
			If selectedElements.Count < 3 Then

				Return
			End If

			BeginDesignerChange()

			If horizontal Then

				selectedElements = selectedElements.OrderBy(Function(element) element.Xmm).ToList()

				Dim startX As Decimal = selectedElements.First().Xmm
				Dim endX As Decimal = selectedElements.Last().Xmm + selectedElements.Last().WidthMm
				Dim totalWidth As Decimal = selectedElements.Sum(Function(element) element.WidthMm)
				' Example: X 0, 15 and 50, each 10 wide. start 0, end 60, total 30, so gap = (60 -
				' 0 - 30) / 2 = 15, and X becomes 0, 25 and 50. Overlapping elements give a
				' negative gap.
				Dim gap As Decimal = (endX - startX - totalWidth) / CDec(selectedElements.Count - 1)
				Dim nextX As Decimal = startX

				For Each element As LabelElement In selectedElements

					element.Xmm = nextX
					nextX += element.WidthMm + gap
					RoundElementBounds(element)
					ClampElementToPage(element)
				Next
			Else

				selectedElements = selectedElements.OrderBy(Function(element) element.Ymm).ToList()

				Dim startY As Decimal = selectedElements.First().Ymm
				Dim endY As Decimal = selectedElements.Last().Ymm + selectedElements.Last().HeightMm
				Dim totalHeight As Decimal = selectedElements.Sum(Function(element) element.HeightMm)
				Dim gap As Decimal = (endY - startY - totalHeight) / CDec(selectedElements.Count - 1)
				Dim nextY As Decimal = startY

				For Each element As LabelElement In selectedElements

					element.Ymm = nextY
					nextY += element.HeightMm + gap
					RoundElementBounds(element)
					ClampElementToPage(element)
				Next
			End If

			AfterTemplateMutated(True)
		End Sub

		''' <summary>
		''' Null entries and locked elements are removed, so the align and distribute commands never
		''' move locked elements.
		''' </summary>
		Private Function GetUnlockedSelection() As List(Of LabelElement)

			Return _canvas.SelectedElements.Where(Function(element) element IsNot Nothing AndAlso Not element.Locked).ToList()
		End Function

		Private Sub ValidateTemplate()

			If _template Is Nothing Then

				Return
			End If

			RefreshValidationList(True)
		End Sub

		''' <summary>
		''' Returns "Element" for Nothing, the runtime type name for a blank name, and otherwise the
		''' name itself.
		''' </summary>
		Private Shared Function ElementCaption(element As LabelElement) As String

			If element Is Nothing Then

				Return "Element"
			End If

			If String.IsNullOrWhiteSpace(element.Name) Then

				Return element.GetType().Name
			End If

			Return element.Name
		End Function

		''' <summary>
		''' The TypeOf checks run in a fixed order and the first match wins. Any other subclass
		''' falls through to "Element".
		''' </summary>
		Private Shared Function ElementTypeName(element As LabelElement) As String

			If TypeOf element Is TextElement Then

				Return "Text"
			End If

			If TypeOf element Is BarcodeElement Then

				Return "Barcode"
			End If

			If TypeOf element Is ImageElement Then

				Return "Image"
			End If

			If TypeOf element Is RectangleElement Then

				Return "Rectangle"
			End If

			If TypeOf element Is LineElement Then

				Return "Line"
			End If

			Return "Element"
		End Function

		''' <summary>
		''' Turns a combo item such as "150%" into a canvas zoom of 1.5. Calls made while
		''' UpdateZoomCombo is setting the item are ignored, which stops a feedback loop.
		''' </summary>
		Private Sub ApplyZoomComboValue()

			Dim zoomPercent As Single

			If _updatingZoomCombo Then

				Return
			End If

			If _zoomCombo.SelectedItem Is Nothing Then

				Return
			End If

			If Not Single.TryParse(Convert.ToString(_zoomCombo.SelectedItem).Replace("%", ""), zoomPercent) Then

				Return
			End If

			' Zero or negative percentages are rejected, so the canvas zoom always stays positive.
			If zoomPercent <= 0F Then

				Return
			End If

			_canvas.Zoom = zoomPercent / 100F
			UpdateStatus()
		End Sub

		''' <summary>
		''' Writes the current zoom back as a whole-percent string, for example 0.75 becomes "75%".
		''' A value not in the preset list is added so it can be shown. Finally clears the guard
		''' flag even if an exception occurs.
		''' </summary>
		Private Sub UpdateZoomCombo()

			_updatingZoomCombo = True

			Try
				Dim text As String = CInt(_canvas.Zoom * 100F).ToString(CultureInfo.InvariantCulture) & "%"

				If Not _zoomCombo.Items.Contains(text) Then

					_zoomCombo.Items.Add(text)
				End If

				_zoomCombo.SelectedItem = text
			Finally
				_updatingZoomCombo = False
			End Try
		End Sub

		''' <summary>
		''' Rebuilds every row from scratch. Rows go in reverse order of Elements, so the last
		''' element, drawn on top, is listed first. The row number is the 1-based index, so three
		''' elements give rows 3, 2, 1. Null entries are skipped and leave gaps in the numbering.
		''' </summary>
		Private Sub UpdateLayerList()

			If _template Is Nothing OrElse _template.Elements Is Nothing OrElse _layerList Is Nothing OrElse _layerList.IsDisposed OrElse _canvas Is Nothing OrElse _canvas.IsDisposed Then

				Return
			End If

			Dim endUpdate As Boolean = False
			Dim rows As New List(Of ListViewItem)
			Dim version As Integer
			' Bumping the version makes tags from earlier rebuilds stale for
			' IsCurrentLayerListItem.
			_layerListVersion += 1
			version = _layerListVersion

			' Stops LayerListSelectedIndexChanged from reacting while rows are cleared and
			' selected again.
			_updatingLayerList = True

			Try
				_layerList.BeginUpdate()
				endUpdate = True

				' Any failure while clearing the selection is swallowed; Items.Clear below removes
				' the rows anyway.
				Try
					_layerList.SelectedItems.Clear()
				Catch

				End Try

				_layerList.Items.Clear()

				For i As Integer = _template.Elements.Count - 1 To 0 Step -1
					Dim element As LabelElement = _template.Elements(i)

					If element Is Nothing Then

						Continue For
					End If

					Dim row As Integer = i + 1
					Dim item As New ListViewItem(row.ToString(CultureInfo.InvariantCulture))

					item.Name = If(element.Id, "")
					item.Tag = New LayerListRowTag(element, version)
					item.Checked = element.Visible
					item.SubItems.Add(ElementCaption(element))
					item.SubItems.Add(ElementTypeName(element))
					item.SubItems.Add(FormatMm(element.Xmm))
					item.SubItems.Add(FormatMm(element.Ymm))
					item.SubItems.Add(FormatMm(element.WidthMm))
					item.SubItems.Add(FormatMm(element.HeightMm))
					item.SubItems.Add(If(element.Locked, "Yes", ""))
					_layerList.Items.Add(item)

					' Selected rows are collected first and marked only after every row has been
					' added.
					If _canvas.IsElementSelected(element) Then

						rows.Add(item)
					End If
				Next

				For Each row As ListViewItem In rows

					row.Selected = True
				Next

				If rows.Count > 0 Then

					rows(0).Focused = True
				End If
			Catch ex As ObjectDisposedException

				' A disposed control or a state change during the rebuild abandons it. Finally
				' still ends the update and clears the flag.
				Return

			Catch ex As InvalidOperationException

				Return

			Catch ex As ArgumentOutOfRangeException

				Return

			Finally
				' EndUpdate is paired only with a BeginUpdate that actually ran.
				If endUpdate AndAlso _layerList IsNot Nothing AndAlso Not _layerList.IsDisposed Then

					Try
						_layerList.EndUpdate()
					Catch

					End Try
				End If

				_updatingLayerList = False
			End Try
		End Sub

		''' <summary>
		''' Accepts both LayerListRowTag and a bare LabelElement as the tag. No version check is
		''' done here.
		''' </summary>
		Private Function GetLayerListItemElement(item As ListViewItem) As LabelElement

			If item Is Nothing Then

				Return Nothing
			End If

			Dim tag As LayerListRowTag = TryCast(item.Tag, LayerListRowTag)

			If tag IsNot Nothing Then

				Return tag.Element
			End If

			Return TryCast(item.Tag, LabelElement)
		End Function

		''' <summary>
		''' True only for an item that still belongs to _layerList and whose tag comes from the
		''' latest rebuild.
		''' </summary>
		Private Function IsCurrentLayerListItem(item As ListViewItem) As Boolean

			If item Is Nothing Then

				Return False
			End If

			If item.ListView Is Nothing OrElse Not Object.ReferenceEquals(item.ListView, _layerList) Then

				Return False
			End If

			If item.Index < 0 OrElse Not _layerList.Items.Contains(item) Then

				Return False
			End If

			Dim tag As LayerListRowTag = TryCast(item.Tag, LayerListRowTag)
			Return tag IsNot Nothing AndAlso tag.Version = _layerListVersion
		End Function

		''' <summary>
		''' Copies the canvas selection onto the existing rows without rebuilding them. It is
		''' skipped during a rebuild or a history restore, and the flag keeps the selection events
		''' it fires from echoing back.
		''' </summary>
		Private Sub UpdateLayerListSelection()

			If _updatingLayerList OrElse _restoringHistory OrElse _layerList Is Nothing OrElse _layerList.IsDisposed OrElse _canvas Is Nothing OrElse _canvas.IsDisposed Then

				Return
			End If

			_updatingLayerList = True

			Try
				For Each obj As Object In _layerList.Items

					Dim item As ListViewItem = TryCast(obj, ListViewItem)

					If item IsNot Nothing Then

						Dim element As LabelElement = GetLayerListItemElement(item)
						item.Selected = element IsNot Nothing AndAlso _canvas.IsElementSelected(element)
					End If
				Next
			Catch ex As ObjectDisposedException

				Return

			Catch ex As InvalidOperationException

				Return

			Catch ex As ArgumentOutOfRangeException

				Return
			Finally
				_updatingLayerList = False
			End Try
		End Sub

		''' <summary>
		''' Only selection changes made by the user get this far. They are forwarded to the deferred
		''' canvas sync.
		''' </summary>
		Private Sub LayerListSelectedIndexChanged(sender As Object, e As EventArgs) Handles _layerList.SelectedIndexChanged

			If _updatingLayerList OrElse _restoringHistory OrElse _layerList Is Nothing OrElse _layerList.IsDisposed OrElse _canvas Is Nothing OrElse _canvas.IsDisposed OrElse _template Is Nothing OrElse _template.Elements Is Nothing Then

				Return
			End If

			ScheduleLayerSelectionSync()
		End Sub

		''' <summary>
		''' A ListView can raise SelectedIndexChanged several times for one click. The pending flag
		''' lets only one sync be queued, and later calls return at once while it is set.
		''' </summary>
		Private Sub ScheduleLayerSelectionSync()

			If _pendingLayerSelectionSync Then

				Return
			End If

			_pendingLayerSelectionSync = True

			' Without a window handle BeginInvoke cannot be used, so the flag is cleared and the
			' sync runs immediately.
			If Me.IsDisposed OrElse Not Me.IsHandleCreated Then

				_pendingLayerSelectionSync = False
				SyncCanvasSelectionFromLayerList()
				Return
			End If

			Try
				' If BeginInvoke throws, the flag is reset below so a later change can schedule
				' the sync again.
				Me.BeginInvoke(New MethodInvoker(AddressOf SyncCanvasSelectionFromLayerList))
			Catch ex As InvalidOperationException

				_pendingLayerSelectionSync = False
			End Try
		End Sub

	End Class

End Namespace
