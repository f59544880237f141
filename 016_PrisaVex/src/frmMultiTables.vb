' A dialog that collects settings for creating several tables at once: a count, width, height,
' seat count, an icon key and a prefix code. On load it fills any blank count and size boxes with
' defaults and fills the icon combo from the TableIconResource resource set, where
' cmbTableImage_DrawItem draws each entry as an image beside its key. Save checks the count, size
' and icon choice, then closes with OK. The caller then reads the read-only properties, which
' reparse the text boxes on every read.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Resources
Public Class frmMultiTables
#Region "Helper Class"

    ''' <summary>
    ''' Pairs a resource key with its image; ToString returns Key, so wherever the combo turns an
    ''' item into text it shows the resource name.
    ''' </summary>
    Private Class IconItem
        Public Property Key As String
        Public Property Img As Image

        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

#End Region

#Region "Fields"

    ''' <summary>
    ''' Kept in step with cmbTableImage.Items: both are cleared and filled together.
    ''' </summary>
    Private ReadOnly _icons As New List(Of IconItem)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Text that is not numeric yields 0. IsNumeric also accepts decimals, which CInt rounds, so
    ''' "4.6" gives 5.
    ''' </summary>
    Public ReadOnly Property TableCountValue As Integer
        Get
            Dim count As Integer = 0
            If IsNumeric(txttableCount.Text) Then
                count = CInt(txttableCount.Text)
            End If
            Return count
        End Get
    End Property

    Public ReadOnly Property TableWidthValue As Integer
        Get
            ' 60 applies only when the box holds no number, for example after the user clears the
            ' 92 that Load placed there.
            Dim width As Integer = 60
            If IsNumeric(txtWidth.Text) Then
                width = CInt(txtWidth.Text)
            End If
            Return width
        End Get
    End Property

    Public ReadOnly Property TableHeightValue As Integer
        Get
            Dim Height As Integer = 60
            If IsNumeric(txtHeight.Text) Then
                Height = CInt(txtHeight.Text)
            End If
            Return Height
        End Get
    End Property

    Public ReadOnly Property SeatCount As Integer
        Get
            ' Not checked by btnSave_Click, so 0 comes back for blank or non-numeric text even
            ' after OK.
            Dim Seats As Integer = 0
            If IsNumeric(txtSeats.Text) Then
                Seats = CInt(txtSeats.Text)
            End If
            Return Seats
        End Get
    End Property

    Public ReadOnly Property IconKeyValue As String
        Get
            Dim selectedIcon = TryCast(cmbTableImage.SelectedItem, IconItem)
            ' Empty string when nothing is selected; after a successful Save a selection always
            ' exists, so the chosen key is returned.
            If selectedIcon Is Nothing Then Return ""
            Return selectedIcon.Key
        End Get
    End Property

    Public ReadOnly Property PrefixCode As String
        Get
            Return txtPrefixCode.Text
        End Get
    End Property

#End Region

#Region "ComboBox Icon Methods"

    Private Sub LoadIconsFromTableIconResource()
        Try
            ' Both collections are cleared first so that calling this again does not duplicate
            ' entries.
            cmbTableImage.Items.Clear()
            _icons.Clear()

            Dim resMgr As ResourceManager = My.Resources.TableIconResource.ResourceManager
            ' With tryParents True, a culture without its own resources falls back through parent
            ' cultures to the neutral set, so icons still load.
            Dim rs As ResourceSet = resMgr.GetResourceSet(CultureInfo.CurrentUICulture, True, True)

            For Each rEntry As DictionaryEntry In rs
                Dim key = rEntry.Key.ToString()
                Dim valObj = rEntry.Value

                ' Non-image entries in the resource set are skipped.
                If TypeOf valObj Is Image Then
                    Dim img = DirectCast(valObj, Image)
                    Dim item = New IconItem With {
                        .Key = key,
                        .Img = img
                    }
                    _icons.Add(item)
                    cmbTableImage.Items.Add(item)
                    cmbTableImage.ValueMember = "key"
                End If
            Next
        Catch ex As Exception
            ' The error is shown rather than rethrown, so the form still opens with whatever icons
            ' were added before the failure.
            Code.MsgBox("TableIconCombo.LoadIconsFromTableIconResource: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmbTableImage_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbTableImage.DrawItem
        Try
            ' In the designer no custom painting runs; only the focus rectangle below is drawn.
            If Not LicenseManager.UsageMode = LicenseUsageMode.Designtime Then

                e.DrawBackground()
                ' An index of -1 occurs when the edit area is drawn with nothing selected, so only
                ' background and focus are painted.
                If e.Index < 0 OrElse e.Index >= cmbTableImage.Items.Count Then
                    e.DrawFocusRectangle()
                    Return
                End If

                Dim item = TryCast(cmbTableImage.Items(e.Index), IconItem)
                If item Is Nothing Then
                    e.DrawFocusRectangle()
                    Return
                End If

                Dim g = e.Graphics
                Dim bounds = e.Bounds

                ' For a 30-pixel item, imgY = top + (30 - 24) \ 2 = top + 3. The 24x24 image sits
                ' at left + 4, and the text starts at left + 4 + 24 + 6 = left + 34.
                Dim imgHeight As Integer = 24
                Dim imgX = bounds.Left + 4
                Dim imgY = bounds.Top + (bounds.Height - imgHeight) \ 2
                If item.Img IsNot Nothing Then
                    g.DrawImage(item.Img, New Rectangle(imgX, imgY, imgHeight, imgHeight))
                End If

                Dim textX As Integer = imgX + imgHeight + 6
                Dim textY As Integer = bounds.Top + (bounds.Height - e.Font.Height) \ 2
                ' Selected rows use the highlight text brush so the text stays readable on the
                ' highlighted background painted by DrawBackground.
                Dim textBrush As Brush = If((e.State And DrawItemState.Selected) = DrawItemState.Selected,
                                           SystemBrushes.HighlightText,
                                           SystemBrushes.ControlText)
                g.DrawString(item.Key, e.Font, textBrush, textX, textY)
            End If
            e.DrawFocusRectangle()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Form Methods"

    Private Sub frmMultiTables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Defaults are written only into blank boxes, so values already present when the form
            ' loads are kept.
            If String.IsNullOrWhiteSpace(txttableCount.Text) Then
                txttableCount.Text = "4"
            End If

            If String.IsNullOrWhiteSpace(txtWidth.Text) Then
                txtWidth.Text = "92"
            End If

            If String.IsNullOrWhiteSpace(txtHeight.Text) Then
                txtHeight.Text = "92"
            End If

            LoadIconsFromTableIconResource()

        Catch ex As Exception
            Code.MsgBox("frmMultiTables_Load: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

#Region "Button Click Methods"

    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        Try
            ' The caller's ShowDialog then returns Cancel.
            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            Code.MsgBox("btnCancel_Click: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' OrElse keeps CInt from running on non-numeric text. The checks run in order, and the
            ' first failure shows its message and leaves the dialog open.
            If Not IsNumeric(txttableCount.Text) OrElse CInt(txttableCount.Text) <= 0 Then
                Code.MsgBox("Enter valid table count.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Not IsNumeric(txtWidth.Text) OrElse CInt(txtWidth.Text) <= 0 Then
                Code.MsgBox("Enter valid table width.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Not IsNumeric(txtHeight.Text) OrElse CInt(txtHeight.Text) <= 0 Then
                Code.MsgBox("Enter valid table height.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If cmbTableImage.SelectedItem Is Nothing Then
                Code.MsgBox("Select table icon.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Reached only after count, width, height and icon have passed; seat count and prefix
            ' are not checked here.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            Code.MsgBox("btnSave_Click: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ShowKeyboard
    End Sub
End Class
