' Shows a picker that places a bold prompt above a list of choice strings, inside the body panel
' it gets through the base constructor. The caller reads SelectedText after the dialog returns.
' The list is owner-drawn, so ChoiceListDrawItem paints every row as a rounded card whose colours
' follow the selection state. A double click on a row closes the dialog with OK.
Imports System.Drawing.Drawing2D
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosChoiceDialog

        ''' <summary>
        ''' The parameterless form asks for an order mode from four fixed options.
        ''' </summary>
        Public Sub New()
            Me.New("Order Mode", "Select order mode", New String() {"Retail", "Dine in", "Delivery", "Take away"})
        End Sub

        Public Sub New(title As String, prompt As String, choices As String())
            MyBase.New(title)

            Dim contentLayout = New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 2
            }
            ' The prompt row is fixed at 42 pixels, and the list takes all the remaining height.
            contentLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
            contentLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

            Dim promptLabel = New Label() With {
                .Dock = DockStyle.Fill,
                .Text = prompt,
                .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(17, 24, 39),
                .TextAlign = ContentAlignment.MiddleLeft
            }

            ' OwnerDrawFixed hands the painting of every 56-pixel row to ChoiceListDrawItem.
            ' Turning IntegralHeight off lets the list fill its docked cell instead of shrinking
            ' to a whole number of rows.
            choiceList = New ListBox() With {
                .Dock = DockStyle.Fill,
                .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
                .IntegralHeight = False,
                .BorderStyle = BorderStyle.None,
                .DrawMode = DrawMode.OwnerDrawFixed,
                .ItemHeight = 56,
                .BackColor = Color.White,
                .ForeColor = Color.FromArgb(15, 23, 42),
                .Margin = Padding.Empty
            }
            ' A Nothing array is tolerated and simply gives an empty list.
            If choices IsNot Nothing Then
                choiceList.Items.AddRange(choices)
            End If

            ' Selecting the first row up front means confirming without touching the list still
            ' returns a value. An empty list keeps index -1, so SelectedText stays empty.
            If choiceList.Items.Count > 0 Then
                choiceList.SelectedIndex = 0
            End If

            AddHandler choiceList.DrawItem, AddressOf ChoiceListDrawItem
            AddHandler choiceList.MouseDoubleClick, AddressOf ChoiceListMouseDoubleClick

            contentLayout.Controls.Add(promptLabel, 0, 0)
            contentLayout.Controls.Add(choiceList, 0, 1)
            BodyPanel.Controls.Add(contentLayout)
        End Sub

        ''' <summary>
        ''' Returns an empty string, never Nothing, when no row is selected.
        ''' </summary>
        Public ReadOnly Property SelectedText As String
            Get
                Return If(choiceList.SelectedItem Is Nothing, "", choiceList.SelectedItem.ToString())
            End Get
        End Property

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ' The list takes focus once the dialog is visible, so the arrow keys move the
            ' selection straight away.
            choiceList.Focus()
        End Sub

        Private Sub ChoiceListMouseDoubleClick(sender As Object, e As MouseEventArgs)
            ' Without a selection, or away from any item, a double click must not close the dialog as OK.
            Dim index = choiceList.IndexFromPoint(e.Location)
            If index = ListBox.NoMatches OrElse choiceList.SelectedIndex < 0 Then Return

            ' The result is set before closing so the caller sees OK instead of the default
            ' result.
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub ChoiceListDrawItem(sender As Object, e As DrawItemEventArgs)
            ' The index is -1 when the control repaints with no items, so there is nothing to
            ' draw.
            If e.Index < 0 Then Return

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.Clear(Color.White)
            Dim selected = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            ' Shrinking the bounds leaves a gap between cards. A 300×56 row gives a 292×46 card,
            ' offset by 4 pixels across and 5 down.
            Dim rect = Rectangle.Inflate(e.Bounds, -4, -5)

            Using path = ModernUiPath.CreateRoundedRectangle(rect, 8)
                Using fill = New SolidBrush(If(selected, Color.FromArgb(235, 243, 255), Color.FromArgb(248, 250, 252)))
                    e.Graphics.FillPath(fill, path)
                End Using
                Using border = New Pen(If(selected, Color.FromArgb(191, 219, 254), Color.FromArgb(224, 231, 240)))
                    e.Graphics.DrawPath(border, path)
                End Using
            End Using

            ' The text is indented 16 pixels on each side, so a 292-wide card leaves 260 pixels
            ' for text. EndEllipsis cuts longer labels, and NoPrefix keeps ampersands literal.
            Dim textRect = Rectangle.Inflate(rect, -16, 0)
            Dim textColor = If(selected, Color.FromArgb(22, 78, 178), Color.FromArgb(15, 23, 42))
            TextRenderer.DrawText(e.Graphics, choiceList.Items(e.Index).ToString(), choiceList.Font, textRect, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            ' The focus rectangle is drawn last so it sits on top of the card while the row holds
            ' keyboard focus.
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                e.DrawFocusRectangle()
            End If
        End Sub
    End Class
End Namespace
