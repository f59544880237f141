' A DataGridView subclass that draws cart rows whose row Tag holds a
' ModernPosTransactionLineModel. The constructor sets a fixed, read-only look with single full-row
' selection and 72-pixel rows. OnCellPainting custom-draws the cells of columns named ItemName,
' Qty and Net, matched case-insensitively, and leaves all other cells to default painting. The
' ItemName cell shows the line name, a row of unit-price, discount and VAT badges and, on the
' selected row only, a Remove button. IsRemoveButtonHit finds that button through the same
' ResolveRemoveButtonBounds call the painter uses, so the click area and the drawn button stay in
' step.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernCartGrid
        Inherits DataGridView

        Public Sub New()
            DoubleBuffered = True
            Dock = DockStyle.Fill
            BackgroundColor = Color.White
            BorderStyle = BorderStyle.None
            GridColor = Color.FromArgb(224, 231, 240)
            CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
            ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            EnableHeadersVisualStyles = False
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            AllowUserToResizeColumns = False
            RowHeadersVisible = False
            MultiSelect = False
            ' The Me qualifier is required because ReadOnly is a Visual Basic keyword; with the
            ' grid read-only, cells are never edited, only painted and clicked.
            Me.ReadOnly = True
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The item cell layout depends on this height: the title runs from 8 to 32 pixels down
            ' and the badges from 39 to 57, so shorter rows would clip the badges.
            RowTemplate.Height = 72
            RowTemplate.MinimumHeight = 72
            ColumnHeadersHeight = 38
            Margin = Padding.Empty
            Font = New System.Drawing.Font("Segoe UI", 10.5F, FontStyle.Regular)
            StandardTab = True
            ShowEditingIcon = False
            ShowCellToolTips = True
            ColumnHeadersDefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.FromArgb(248, 250, 252),
                .ForeColor = Color.FromArgb(100, 116, 139),
                .Font = New System.Drawing.Font("Segoe UI", 9.0F, FontStyle.Bold),
                .SelectionBackColor = Color.FromArgb(248, 250, 252),
                .SelectionForeColor = Color.FromArgb(100, 116, 139),
                .Padding = New Padding(8, 0, 8, 0),
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            }
            DefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.White,
                .ForeColor = Color.FromArgb(15, 23, 42),
                .Font = New System.Drawing.Font("Segoe UI", 11.0F, FontStyle.Regular),
                .SelectionBackColor = Color.FromArgb(235, 243, 255),
                .SelectionForeColor = Color.FromArgb(15, 23, 42),
                .Padding = New Padding(8, 0, 8, 0),
                .Alignment = DataGridViewContentAlignment.MiddleLeft,
                .WrapMode = DataGridViewTriState.[False]
            }
            AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.FromArgb(248, 250, 252),
                .ForeColor = Color.FromArgb(15, 23, 42),
                .SelectionBackColor = Color.FromArgb(235, 243, 255),
                .SelectionForeColor = Color.FromArgb(15, 23, 42),
                .Padding = New Padding(8, 0, 8, 0)
            }
        End Sub

        ''' <summary>
        ''' Returns True only for a mouse event on the Remove button of the ItemName cell of a
        ''' selected row that carries a line model. The event's X and Y are relative to the cell, so
        ''' the button rectangle is worked out on a cell-sized rectangle placed at the origin.
        ''' </summary>
        Public Function IsRemoveButtonHit(e As DataGridViewCellMouseEventArgs) As Boolean
            If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return False
            If e.RowIndex >= Rows.Count OrElse e.ColumnIndex >= Columns.Count Then Return False
            If Not String.Equals(Columns(e.ColumnIndex).Name, "ItemName", StringComparison.OrdinalIgnoreCase) Then Return False
            ' The button is drawn only on the selected row, so clicks at the same spot on other
            ' rows must not count.
            If Not Rows(e.RowIndex).Selected Then Return False

            Dim line = TryCast(Rows(e.RowIndex).Tag, ModernPosTransactionLineModel)
            If line Is Nothing Then Return False

            Dim cellBounds = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            ' GetCellDisplayRectangle returns an empty rectangle when the cell is scrolled out of
            ' view, and there is nothing to hit in that case.
            If cellBounds.Width <= 0 OrElse cellBounds.Height <= 0 Then Return False

            ' Example: for a 300x72 cell the button is min(64, max(54, 100)) = 64 wide, at x = 300
            ' - 64 - 10 = 226 and y = (72 - 26) \ 2 = 23, so it covers X 226 to 289 and Y 23 to
            ' 48.
            Return ResolveRemoveButtonBounds(New Rectangle(0, 0, cellBounds.Width, cellBounds.Height)).Contains(e.X, e.Y)
        End Function

        ''' <summary>
        ''' The header row and header column arrive with index -1 and get default painting. In the
        ''' custom branches MyBase is not called, so CellPainting event subscribers are not raised
        ''' for those cells, and Handled = True stops the grid's own drawing.
        ''' </summary>
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                MyBase.OnCellPainting(e)
                Return
            End If

            If e.RowIndex >= Rows.Count OrElse e.ColumnIndex >= Columns.Count Then
                MyBase.OnCellPainting(e)
                Return
            End If

            Dim line = TryCast(Rows(e.RowIndex).Tag, ModernPosTransactionLineModel)
            If line Is Nothing Then
                MyBase.OnCellPainting(e)
                Return
            End If

            Dim columnName = Columns(e.ColumnIndex).Name
            If String.Equals(columnName, "ItemName", StringComparison.OrdinalIgnoreCase) Then
                PaintItemCell(e, line)
                e.Handled = True
            ElseIf String.Equals(columnName, "Qty", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(columnName, "Net", StringComparison.OrdinalIgnoreCase) Then
                PaintClickableValueCell(e, line, String.Equals(columnName, "Net", StringComparison.OrdinalIgnoreCase))
                e.Handled = True
            Else
                MyBase.OnCellPainting(e)
            End If
        End Sub

        ''' <summary>
        ''' Because default painting is suppressed, this fills the background in the selection or
        ''' normal colour and redraws the bottom separator in the grid colour, standing in for the
        ''' SingleHorizontal border.
        ''' </summary>
        Private Sub PaintItemCell(e As DataGridViewCellPaintingEventArgs, line As ModernPosTransactionLineModel)
            Dim g = e.Graphics
            Dim selected = Rows(e.RowIndex).Selected
            Dim fillColor = If(selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor)
            Using fillBrush = New SolidBrush(fillColor)
                g.FillRectangle(fillBrush, e.CellBounds)
            End Using

            Using linePen = New Pen(Color.FromArgb(224, 231, 240))
                g.DrawLine(linePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
            End Using

            Dim removeBounds = ResolveRemoveButtonBounds(e.CellBounds)
            ' On the selected row the title and badges give up the button width plus 16 pixels so
            ' they stop short of the Remove button; on other rows they use the full width.
            Dim reserveWidth = If(selected, removeBounds.Width + 16, 0)
            ' Math.Max(1, ...) keeps the title width positive when the cell is narrower than the
            ' padding and reserve.
            Dim titleBounds As New Rectangle(e.CellBounds.Left + 12, e.CellBounds.Top + 8, Math.Max(1, e.CellBounds.Width - 24 - reserveWidth), 24)
            Using titleFont = New System.Drawing.Font("Segoe UI", 10.4F, FontStyle.Regular)
                TextRenderer.DrawText(g, line.DisplayName, titleFont, titleBounds, If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor), TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            End Using

            Dim badgeY = e.CellBounds.Top + 39
            Dim badgeX = e.CellBounds.Left + 12
            Dim badgeRightLimit = e.CellBounds.Right - 8 - reserveWidth
            ' The badges are chained: each call returns the x for the next one. A badge that does
            ' not fit returns x unchanged, so a later, narrower badge can still be drawn. Math.Abs
            ' shows discount and VAT as magnitudes whatever their sign.
            badgeX = DrawTinyBadge(g, badgeX, badgeY, badgeRightLimit, "U " & line.UnitPrice.ToString("N2"), Color.FromArgb(238, 246, 255), Color.FromArgb(191, 219, 254), Color.FromArgb(30, 64, 175))
            badgeX = DrawTinyBadge(g, badgeX, badgeY, badgeRightLimit, "D " & Math.Abs(line.DiscountAmount).ToString("N2"), Color.FromArgb(248, 250, 252), Color.FromArgb(203, 213, 225), Color.FromArgb(71, 85, 105))
            DrawTinyBadge(g, badgeX, badgeY, badgeRightLimit, "VAT " & Math.Abs(line.VatAmount).ToString("N2"), Color.FromArgb(236, 253, 245), Color.FromArgb(187, 247, 208), Color.FromArgb(22, 101, 52))

            If selected Then
                DrawRemoveButton(g, removeBounds)
            End If
        End Sub

        ''' <summary>
        ''' Draws the quantity or net amount as a centred rounded pill. Net text is blue, quantity
        ''' text is dark.
        ''' </summary>
        Private Sub PaintClickableValueCell(e As DataGridViewCellPaintingEventArgs, line As ModernPosTransactionLineModel, isNet As Boolean)
            Dim g = e.Graphics
            Dim fillColor = If(Rows(e.RowIndex).Selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor)
            Using fillBrush = New SolidBrush(fillColor)
                g.FillRectangle(fillBrush, e.CellBounds)
            End Using

            Using linePen = New Pen(Color.FromArgb(224, 231, 240))
                g.DrawLine(linePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
            End Using

            ' N2 gives two decimals with group separators, such as 1,234.50. The "0.##" format
            ' drops trailing zeros, so a quantity of 2.50 shows as "2.5" and 3 shows as "3".
            Dim displayText = If(isNet, line.NetAmount.ToString("N2"), line.Quantity.ToString("0.##"))
            ' The pill is the cell width less 14, kept between 42 and 76. For example, a 60-wide
            ' cell gives 46 and a 200-wide cell gives 76.
            Dim buttonWidth = Math.Min(Math.Max(42, e.CellBounds.Width - 14), 76)
            Dim buttonBounds As New Rectangle(e.CellBounds.Left + (e.CellBounds.Width - buttonWidth) \ 2, e.CellBounds.Top + (e.CellBounds.Height - 30) \ 2, buttonWidth, 30)
            Using path = ModernUiPath.CreateRoundedRectangle(buttonBounds, 12)
                Using fill = New SolidBrush(Color.FromArgb(238, 246, 255))
                    g.FillPath(fill, path)
                End Using

                Using border = New Pen(Color.FromArgb(191, 219, 254))
                    g.DrawPath(border, path)
                End Using
            End Using

            Using valueFont = New System.Drawing.Font("Segoe UI", 9.4F, FontStyle.Bold)
                TextRenderer.DrawText(g, displayText, valueFont, buttonBounds, If(isNet, Color.FromArgb(22, 78, 178), Color.FromArgb(15, 23, 42)), TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            End Using
        End Sub

        ''' <summary>
        ''' The button is a third of the cell width, kept between 54 and 64, is 26 high, is inset 10
        ''' pixels from the right edge and is centred vertically. Painting and hit testing both rely
        ''' on this result.
        ''' </summary>
        Private Shared Function ResolveRemoveButtonBounds(cellBounds As Rectangle) As Rectangle
            Dim width = Math.Min(64, Math.Max(54, cellBounds.Width \ 3))
            Dim height = 26
            Return New Rectangle(cellBounds.Right - width - 10, cellBounds.Top + (cellBounds.Height - height) \ 2, width, height)
        End Function

        Private Shared Sub DrawRemoveButton(g As Graphics, bounds As Rectangle)
            Using path = ModernUiPath.CreateRoundedRectangle(bounds, 12)
                Using fill = New SolidBrush(Color.FromArgb(254, 226, 226))
                    g.FillPath(fill, path)
                End Using

                Using border = New Pen(Color.FromArgb(252, 165, 165))
                    g.DrawPath(border, path)
                End Using
            End Using

            Using removeFont = New System.Drawing.Font("Segoe UI", 7.6F, FontStyle.Bold)
                TextRenderer.DrawText(g, "Remove", removeFont, bounds, Color.FromArgb(153, 27, 27), TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            End Using
        End Sub

        ''' <summary>
        ''' Draws one 18-pixel-high badge at x and returns the x just past it plus a 4-pixel gap. If
        ''' x is already at the limit, or the badge would overrun it, nothing is drawn and x comes
        ''' back unchanged.
        ''' </summary>
        Private Shared Function DrawTinyBadge(g As Graphics, x As Integer, y As Integer, rightLimit As Integer, text As String, fill As Color, border As Color, foreColor As Color) As Integer
            If x >= rightLimit Then Return x

            Using badgeFont = New System.Drawing.Font("Segoe UI", 7.0F, FontStyle.Bold)
                ' NoPadding measures the bare text; the proposed 120x18 size only bounds the
                ' measurement.
                Dim measured = TextRenderer.MeasureText(g, text, badgeFont, New Size(120, 18), TextFormatFlags.NoPadding)
                ' The text width plus 12 is kept between 34 and 62. For example, text measured at
                ' 40 gives a 52-wide badge; longer text is capped at 62 and ends in an ellipsis.
                Dim width = Math.Max(34, Math.Min(62, measured.Width + 12))
                If x + width > rightLimit Then Return x

                Dim bounds As New Rectangle(x, y, width, 18)
                Using path = ModernUiPath.CreateRoundedRectangle(bounds, 8)
                    Using fillBrush = New SolidBrush(fill)
                        g.FillPath(fillBrush, path)
                    End Using

                    Using borderPen = New Pen(border)
                        g.DrawPath(borderPen, path)
                    End Using
                End Using

                TextRenderer.DrawText(g, text, badgeFont, bounds, foreColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
                Return bounds.Right + 4
            End Using
        End Function
    End Class
End Namespace
