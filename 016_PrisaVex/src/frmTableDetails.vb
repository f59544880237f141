' Collects one restaurant table's details in a dialog and hands them back to the caller as a fresh
' RestaurantTableMaster in ResultTable. The caller prepares the form with LoadForNew, which takes
' a section ID and blank defaults, or LoadForEdit, which copies an existing record into the
' controls. LoadIconsFromTableIconResource must fill the icon combo before LoadForEdit, because
' SetSelectedIconByKey can only select items already present. On save the controls are read back,
' and layout values are either carried over from the edited record or defaulted. DialogResult
' tells the caller whether to use the result.
Imports System.ComponentModel
Imports GreenTechConnections
Imports LanriDex

Public Class frmTableDetails

    ''' <summary>
    ''' Stays Nothing unless Save completes, so callers should read it only after DialogResult.OK.
    ''' </summary>
    Public ResultTable As RestaurantTableMaster = Nothing
    ''' <summary>
    ''' Record being edited, or Nothing for a new table; it decides whether the ID and layout are
    ''' copied on save.
    ''' </summary>
    Private _editNode As RestaurantTableMaster = Nothing
    ''' <summary>
    ''' Section the table belongs to; either load method sets it, and it is written unchanged into
    ''' the result.
    ''' </summary>
    Private _sectionID As Integer = 0

    ''' <summary>
    ''' Clears _editNode so a reused form does not carry the previous table's ID or layout into a
    ''' new one.
    ''' </summary>
    Public Sub LoadForNew(sectionID As Integer)
        Try
            Me._sectionID = sectionID
            _editNode = Nothing
            txtTableCode.Text = ""
            txtTableEnName.Text = ""
            txtTableArName.Text = ""
            NumericUpDown1.Value = 2
            cmbTableImage.SelectedIndex = -1
            txtOpenCharge.Text = "0"
            txtChargePerc.Text = "0"
            txtChargeAmt.Text = "0"
        Catch ex As Exception
            MsgBox("LoadForNew table: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The node must not be Nothing; otherwise reading sectionID throws, the message box reports
    ''' it, and the controls stay partly filled.
    ''' </summary>
    Public Sub LoadForEdit(node As RestaurantTableMaster)
        Try
            Me._editNode = node
            _sectionID = node.sectionID
            txtTableCode.Text = node.tableCode
            txtTableEnName.Text = node.tableEnName
            txtTableArName.Text = node.tableArName
            ' Assigning a value outside the control's range throws, so zero, negative or too-large
            ' counts fall back to 2.
            If node.seatsCount > 0 AndAlso node.seatsCount <= NumericUpDown1.Maximum Then
                NumericUpDown1.Value = CInt(mycon.IsNull(node.seatsCount, 0))
            Else
                NumericUpDown1.Value = 2
            End If
            ' A key with no matching item leaves the combo's current selection unchanged.
            SetSelectedIconByKey(node.iconKey)
            txtOpenCharge.Text = node.openCharge.ToString
            txtChargePerc.Text = node.servciceChargePerc.ToString
            txtChargeAmt.Text = node.servciceChargeAmt.ToString
            ' Any positive count shows as checked, and saving writes it back as exactly 1 or 0.
            If Not IsNothing(node.requestGuestCount) AndAlso node.requestGuestCount > 0 Then
                chkrequestGuest.CheckState = CheckState.Checked
            Else
                chkrequestGuest.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            MsgBox("LoadForEdit table: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' The trimmed code is the only required field; the names may be saved empty.
            Dim tableCode As String = Trim(txtTableCode.Text)
            If tableCode = "" Then
                MsgBox("Table Code is required.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            Dim enName As String = Trim(txtTableEnName.Text)
            Dim arName As String = Trim(txtTableArName.Text)
            Dim seats As Integer = CInt(NumericUpDown1.Value)
            Dim selectedIconKey As String = ""

            selectedIconKey = GetSelectedIconKey()

            Dim result As New RestaurantTableMaster()
            ' A tableID of 0 marks a new record, while an edit keeps the original ID.
            If _editNode IsNot Nothing Then result.tableID = _editNode.tableID Else result.tableID = 0
            result.sectionID = Me._sectionID
            result.tableCode = tableCode
            result.tableEnName = enName
            result.tableArName = arName
            result.seatsCount = seats
            result.iconKey = selectedIconKey
            If chkrequestGuest.Checked Then
                result.requestGuestCount = 1
            Else
                result.requestGuestCount = 0
            End If
            ' Non-numeric text silently becomes 0, so "abc" saves 0 and "12.5" saves 12.5 under
            ' the current culture's number format.
            If IsNumeric(txtChargePerc.Text) Then
                result.servciceChargePerc = CDec(txtChargePerc.Text)
            Else
                result.servciceChargePerc = 0
            End If
            If IsNumeric(txtChargeAmt.Text) Then
                result.servciceChargeAmt = CDec(txtChargeAmt.Text)
            Else
                result.servciceChargeAmt = 0
            End If
            If IsNumeric(txtOpenCharge.Text) Then
                result.openCharge = CDec(txtOpenCharge.Text)
            Else
                result.openCharge = 0
            End If
            ' Position and size are not edited here: edits keep theirs, and new tables start at
            ' (20,20) with a 64x64 size.
            result.locationX = If(_editNode IsNot Nothing, _editNode.locationX, 20)
            result.locationY = If(_editNode IsNot Nothing, _editNode.locationY, 20)
            result.tableWidth = If(_editNode IsNot Nothing, _editNode.tableWidth, 64)
            result.tableHeight = If(_editNode IsNot Nothing, _editNode.tableHeight, 64)

            ' ResultTable is set before closing so the caller finds it once ShowDialog returns.
            ResultTable = result
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("btnSave_Click table: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' ResultTable is left as it was, so a cancelled dialog hands back nothing new.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            MsgBox("btnCancel_Click table: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Try
            ShowKeyboard()
        Catch ex As Exception
            MsgBox("Keyboard: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Matches keys case-insensitively and selects the first match; a null or empty key clears the
    ''' selection.
    ''' </summary>
    Public Sub SetSelectedIconByKey(iconKey As String)
        Try
            If String.IsNullOrEmpty(iconKey) Then
                cmbTableImage.SelectedIndex = -1
                Return
            End If
            For i As Integer = 0 To cmbTableImage.Items.Count - 1
                Dim it = TryCast(cmbTableImage.Items(i), IconItem)
                If it IsNot Nothing AndAlso String.Equals(it.Key, iconKey, StringComparison.OrdinalIgnoreCase) Then
                    cmbTableImage.SelectedIndex = i
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("SetSelectedIconByKey: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' ToString returns Key, so the combo's own text shows the key wherever owner drawing is not
    ''' used.
    ''' </summary>
    Private Class IconItem
        Public Property Key As String
        Public Property Img As Image
        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

    ''' <summary>
    ''' Kept in step with the combo's items; both lists are cleared and filled together.
    ''' </summary>
    Private _icons As New List(Of IconItem)

    Public Sub LoadIconsFromTableIconResource()
        Try
            cmbTableImage.Items.Clear()
            _icons.Clear()
            Dim rm As Resources.ResourceManager = My.Resources.TableIconResource.ResourceManager
            ' Both flags let the manager load the set if needed and fall back to parent cultures;
            ' only entries whose value is an Image become items.
            Dim rs As Resources.ResourceSet = rm.GetResourceSet(Globalization.CultureInfo.CurrentUICulture, True, True)
            For Each entry In rs
                Dim de = CType(entry, DictionaryEntry)
                Dim keyName As String = de.Key.ToString()
                Dim resValue = de.Value
                If TypeOf resValue Is Image Then
                    Dim img = CType(resValue, Image)
                    Dim it As New IconItem() With {.Key = keyName, .Img = img}
                    _icons.Add(it)
                    cmbTableImage.Items.Add(it)
                    cmbTableImage.ValueMember = "key"
                End If
            Next
        Catch ex As Exception
            MsgBox("TableIconCombo.LoadIconsFromTableIconResource: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a 24px icon 4px from the left, centred vertically, then the key 6px to its right; for
    ''' example, a row 30px high at top 0 puts the icon at y = 3.
    ''' </summary>
    Private Sub cmbTableImage_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbTableImage.DrawItem
        Try
            ' At design time only the background and focus rectangle are drawn.
            If ComponentModel.LicenseManager.UsageMode <> LicenseUsageMode.Designtime Then
                e.DrawBackground()
                ' The index is -1 when the edit area is drawn with nothing selected, so only the
                ' focus rectangle is painted.
                If e.Index < 0 OrElse e.Index >= cmbTableImage.Items.Count Then
                    e.DrawFocusRectangle()
                    Return
                End If
                Dim it = TryCast(cmbTableImage.Items(e.Index), IconItem)
                If it Is Nothing Then
                    e.DrawFocusRectangle()
                    Return
                End If

                Dim g = e.Graphics
                Dim r = e.Bounds
                Dim imgSize = 24
                Dim imgX = r.Left + 4
                Dim imgY = r.Top + (r.Height - imgSize) \ 2
                If it.Img IsNot Nothing Then
                    g.DrawImage(it.Img, New Rectangle(imgX, imgY, imgSize, imgSize))
                End If

                Dim textX = imgX + imgSize + 6
                Dim textY = r.Top + (r.Height - e.Font.Height) \ 2
                ' Selected rows use the highlight text colour so the key stays readable on the
                ' highlight background.
                Dim textBrush As Brush = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemBrushes.HighlightText, SystemBrushes.ControlText)
                g.DrawString(it.Key, e.Font, textBrush, textX, textY)
            End If
            e.DrawFocusRectangle()
        Catch ex As Exception
            ' swallow errors to avoid designer crash
        End Try
    End Sub

    ''' <summary>
    ''' With no icon selected this returns String.Empty, and that becomes the saved iconKey.
    ''' </summary>
    Private Function GetSelectedIconKey() As String
        Try
            Dim it = TryCast(cmbTableImage.SelectedItem, IconItem)
            If it IsNot Nothing Then
                Return it.Key
            End If
            Return String.Empty
        Catch ex As Exception
            MsgBox("GetSelectedIconKey: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    Private Sub frmTableDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Copies chkrequestGuest's state onto CheckBox1 so the two stay in step.
    ''' </summary>
    Private Sub chkrequestGuest_CheckedChanged(sender As Object, e As EventArgs)
        CheckBox1.CheckState = chkrequestGuest.CheckState
    End Sub
End Class
