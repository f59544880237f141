' Shows restaurant sections as a horizontally paged row of rounded cards between previous and next
' arrow buttons, and reports which one the user picks. A host calls InitializeData, which loads
' every row of RestaurantSectionMaster into _allSections, resets to the first page and calls
' DrawPage; resizing also calls DrawPage. DrawPage rebuilds the visible cards from _pageStart and
' a page size derived from the host panel width, then UpdateNavButtons enables the arrows. A card
' click stores its section ID in _selectedSectionID and repaints the cards, whose Paint handlers
' compare their Tag with that field, then raises SectionChanged. Errors in each step are shown
' through Code.MsgBox and are not thrown.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class ucSectionSlider
    Inherits UserControl

    Private _allSections As New List(Of SectionInfo)
    ''' <summary>
    ''' Cards per page. The initial 5 is replaced on every DrawPage by the number of cards that fit
    ''' the panel width.
    ''' </summary>
    Private _pageSize As Integer = 5
    ''' <summary>
    ''' Index in _allSections of the first card on the current page. The arrow buttons move it in
    ''' steps of _pageSize.
    ''' </summary>
    Private _pageStart As Integer = 0
    ''' <summary>
    ''' ID of the highlighted card. It is 0 until sections load or a card is clicked, and card
    ''' clicks that carry ID 0 are ignored.
    ''' </summary>
    Private _selectedSectionID As Integer = 0

    Public ReadOnly Property SelectedSectionID As Integer
        Get
            Return _selectedSectionID
        End Get
    End Property

    ''' <summary>
    ''' Raised after a card click, even when the same section is clicked again. It is not raised
    ''' when loading picks the first section.
    ''' </summary>
    Public Event SectionChanged(sectionID As Integer)

    Private btnPrev As Button
    Private btnNext As Button
    Private pnlHost As Panel
    ''' <summary>
    ''' Shared, so every card label in every instance reuses these two fonts instead of creating new
    ''' ones per card.
    ''' </summary>
    Private Shared ReadOnly _nameFont As New Font("Segoe UI Semibold", 10)
    Private Shared ReadOnly _subFont As New Font("Segoe UI", 9, FontStyle.Regular)

    Public Sub New()
        InitializeComponent()
        ' In the designer the constructor stops here, so no child controls, handlers or data
        ' access exist at design time.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return

        Try
            Me.Height = 90
            Me.MinimumSize = New Size(200, 70)

            ' The host panel leaves 40 pixels on each side for the arrow buttons. With Height 90
            ' it is 80 high at Top 5. Its width comes from the control's width at construction,
            ' and the Resize handler recomputes it.
            pnlHost = New Panel()
            pnlHost.Left = 40 : pnlHost.Top = 5
            pnlHost.Height = Me.Height - 10
            pnlHost.Width = Me.Width - 80
            pnlHost.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            pnlHost.BorderStyle = BorderStyle.None
            pnlHost.AutoScroll = False
            pnlHost.BackColor = Color.Transparent
            Me.Controls.Add(pnlHost)

            btnPrev = New Button()
            btnPrev.Text = "<" : btnPrev.Width = 35
            btnPrev.Height = pnlHost.Height
            btnPrev.Left = 2 : btnPrev.Top = 5
            btnPrev.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            btnPrev.FlatStyle = FlatStyle.Flat
            btnPrev.FlatAppearance.BorderSize = 0
            AddHandler btnPrev.Click, AddressOf btnPrev_Click
            Me.Controls.Add(btnPrev)

            btnNext = New Button()
            btnNext.Text = ">" : btnNext.Width = 35
            btnNext.Height = pnlHost.Height
            ' Placed 2 pixels from the right edge. The Right anchor and the Resize handler keep it
            ' there.
            btnNext.Left = Me.Width - btnNext.Width - 2 : btnNext.Top = 5
            btnNext.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
            btnNext.FlatStyle = FlatStyle.Flat
            btnNext.FlatAppearance.BorderSize = 0
            AddHandler btnNext.Click, AddressOf btnNext_Click
            Me.Controls.Add(btnNext)

            AddHandler Me.Resize, AddressOf ucSectionSlider_Resize

            ' Replaces the plain angle brackets set above with angle-bracket symbols drawn in the
            ' larger symbol font.
            btnPrev.Text = "⟨" : btnNext.Text = "⟩"
            btnPrev.Font = New Font("Segoe UI Symbol", 12) : btnNext.Font = btnPrev.Font
            btnPrev.FlatAppearance.MouseOverBackColor = Color.AliceBlue
            btnNext.FlatAppearance.MouseOverBackColor = Color.AliceBlue

            ' DoubleBuffered is protected on Panel, so reflection turns it on for the host to
            ' reduce flicker when cards are rebuilt and repainted.
            Dim pi = pnlHost.GetType().GetProperty("DoubleBuffered",
                    Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If pi IsNot Nothing Then pi.SetValue(pnlHost, True, Nothing)

            Dim _toolTip As New ToolTip() With {.AutomaticDelay = 200}
            ' Runs when a control is added to pnlHost. Each card found in pnlHost gets a
            ' tooltip built from its Tag, which is the section ID.
            AddHandler Me.pnlHost.ControlAdded, Sub(s, e)
                For Each ctrl As Control In Me.pnlHost.Controls
                    If TypeOf ctrl Is Panel AndAlso ctrl.Tag IsNot Nothing Then
                        Dim name = CStr(ctrl.Tag)
                        _toolTip.SetToolTip(ctrl, "Section #" & name)
                    End If
                Next
            End Sub

        Catch ex As Exception
            Code.MsgBox("ucSectionSlider.New: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the clip region for a card. Each corner arc is drawn in a box radius pixels square,
    ''' so radius acts as the corner diameter here. The path is disposed once the Region is built
    ''' from it, and the caller keeps the returned Region.
    ''' </summary>
    Private Shared Function MakeRound(regionOwner As Control,
                                       r As Rectangle, radius As Integer) As Region
        Dim path As New GraphicsPath()
        path.AddArc(r.X, r.Y, radius, radius, 180, 90)
        path.AddArc(r.Right - radius, r.Y, radius, radius, 270, 90)
        path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
        path.AddArc(r.X, r.Bottom - radius, radius, radius, 90, 90)
        path.CloseAllFigures()
        Dim reg = New Region(path)
        path.Dispose()
        Return reg
    End Function

    ''' <summary>
    ''' One row of RestaurantSectionMaster. Null names arrive as empty strings and a null bgID
    ''' arrives as 0.
    ''' </summary>
    Private Class SectionInfo
        Public sectionID As Integer
        Public sectionEnName As String
        Public sectionArName As String
        Public bgID As Integer
    End Class

    Private Function CreateCard(sec As SectionInfo, selected As Boolean) As Panel
        Try
            Dim cardWidth As Integer = 148
            ' Height follows the host panel minus 12 but never drops below 64. With the 80-pixel
            ' host it is 68, and DrawPage places the card at Top 6.
            Dim cardHeight As Integer = Math.Max(64, pnlHost.Height - 12)

            Dim card As New Panel()
            card.Width = cardWidth
            card.Height = cardHeight
            card.BackColor = Color.Transparent
            card.Tag = sec.sectionID
            card.Cursor = Cursors.Hand
            card.Margin = New Padding(0)

            ' The Region clips both painting and mouse hits to the rounded shape, so clicks in the
            ' cut corners reach the host instead of the card.
            card.Region = MakeRound(card,
                             New Rectangle(0, 0, cardWidth, cardHeight), 12)

            AddHandler card.Paint, Sub(sender, e)
                                       Dim g As Graphics = e.Graphics
                                       g.SmoothingMode = SmoothingMode.AntiAlias
                                       Dim cardRect As New Rectangle(0, 0,
                                                 card.Width - 1, card.Height - 1)
                                       ' Selection is read at paint time from the shared field,
                                       ' not from the selected argument. SectionCard_Click
                                       ' therefore only has to invalidate the cards to move the
                                       ' highlight.
                                       Dim isSelected As Boolean =
                                           SafeInt(card.Tag) = _selectedSectionID

                                       ' Drawn first, so the gradient fill and the border paint
                                       ' over it.
                                       Using shadowBrush As New SolidBrush(Color.FromArgb(28, 0, 0, 0))
                                           g.FillRectangle(shadowBrush,
                                               New Rectangle(cardRect.X + 2, cardRect.Y + 3,
                                                             cardRect.Width, cardRect.Height))
                                       End Using

                                       ' Vertical gradient at angle 90. The selected card gets a
                                       ' pale blue pair, other cards go from white to light grey.
                                       Using bgBrush As New LinearGradientBrush(
                                                 cardRect,
                                                 If(isSelected, Color.FromArgb(250, 252, 255), Color.White),
                                                 If(isSelected, Color.FromArgb(225, 238, 255), Color.FromArgb(245, 246, 247)),
                                                 90)
                                           Using bgPath As GraphicsPath = RoundPath(cardRect, 12)
                                               g.FillPath(bgBrush, bgPath)
                                           End Using
                                       End Using

                                       ' A 5-pixel blue strip along the left edge marks the
                                       ' selected card.
                                       If isSelected Then
                                           Using accentBrush As New SolidBrush(Color.DodgerBlue)
                                               g.FillRectangle(accentBrush, New Rectangle(0, 0, 5, cardRect.Height))
                                           End Using
                                       End If

                                       Using borderPen As New Pen(
                                                 If(isSelected, Color.DodgerBlue, Color.FromArgb(180, 200, 210)),
                                                 If(isSelected, 2.0F, 1.0F))
                                           Using borderPath As GraphicsPath = RoundPath(cardRect, 12)
                                               g.DrawPath(borderPen, borderPath)
                                           End Using
                                       End Using
                                   End Sub

            AddHandler card.Click, AddressOf SectionCard_Click
            AddHandler card.MouseEnter, Sub(sender, e) card.Invalidate()
            AddHandler card.MouseLeave, Sub(sender, e) card.Invalidate()

            Dim lblName As New Label()
            lblName.AutoSize = False
            lblName.TextAlign = ContentAlignment.MiddleCenter
            lblName.Left = 10 : lblName.Top = 8
            lblName.Width = card.Width - 20
            ' Worked case: a card height of 68 gives a name label 35 high ending at 43. The Arabic
            ' name label then starts at 41 and is 68 - 43 - 10 = 15 high.
            lblName.Height = CInt(card.Height * 0.52)
            lblName.Font = _nameFont
            lblName.Text = sec.sectionEnName
            ' The labels carry the same ID in Tag and share the click handler, so clicking the
            ' text selects the card just as clicking its background does.
            lblName.Tag = sec.sectionID
            lblName.BackColor = Color.Transparent
            AddHandler lblName.Click, AddressOf SectionCard_Click

            Dim lblSub As New Label()
            lblSub.AutoSize = False
            lblSub.TextAlign = ContentAlignment.MiddleCenter
            lblSub.Left = 10 : lblSub.Top = lblName.Bottom - 2
            lblSub.Width = card.Width - 20
            lblSub.Height = card.Height - lblName.Bottom - 10
            lblSub.Font = _subFont
            lblSub.Text = sec.sectionArName
            lblSub.Tag = sec.sectionID
            lblSub.BackColor = Color.Transparent
            AddHandler lblSub.Click, AddressOf SectionCard_Click

            card.Controls.Add(lblName)
            card.Controls.Add(lblSub)

            Return card
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Outline used for the card's fill and border. Each corner arc box is twice radius, giving
    ''' corners of true radius 12. The caller disposes the returned path, which Paint does with
    ''' Using.
    ''' </summary>
    Private Shared Function RoundPath(r As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d = radius * 2
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    Private Sub ucSectionSlider_Resize(sender As Object, e As EventArgs)
        Try
            ' Resize can fire before the constructor creates these controls, and at design time
            ' they are never created.
            If btnNext Is Nothing OrElse pnlHost Is Nothing Then Return
            btnNext.Left = Me.Width - btnNext.Width - 2
            ' Keeps the 40-pixel gutters. DrawPage recomputes the page size from this width.
            pnlHost.Width = Me.Width - 80
            DrawPage()
        Catch ex As Exception
            Code.MsgBox("ucSectionSlider_Resize: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub InitializeData()
        Try
            ' Loading also selects the first section by English name, so the list must be loaded
            ' before the first page is drawn.
            LoadSectionsFromDB()
            _pageStart = 0
            DrawPage()
        Catch ex As Exception
            Code.MsgBox("InitializeData: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadSectionsFromDB()
        Try
            ' Cleared first, so a missing connection or a failed query leaves an empty slider
            ' instead of stale cards.
            _allSections.Clear()
            ' If the connection is Nothing, the Return skips the selection step too, so
            ' _selectedSectionID keeps its earlier value.
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Return
                Using cmd As New SqlCommand(
                    "
SELECT sectionID,
       ISNULL(sectionEnName,'') AS sectionEnName,
       ISNULL(sectionArName,'') AS sectionArName,
       ISNULL(bgID,0) AS bgID
FROM RestaurantSectionMaster
ORDER BY sectionEnName;", conn)
                    cmd.CommandType = CommandType.Text
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()
                            Dim row As New SectionInfo()
                            row.sectionID = SafeInt(rdr("sectionID"))
                            row.sectionEnName = SafeStr(rdr("sectionEnName"))
                            row.sectionArName = SafeStr(rdr("sectionArName"))
                            row.bgID = SafeInt(rdr("bgID"))
                            _allSections.Add(row)
                        End While
                    End Using
                End Using
            End Using
            ' An empty result leaves _selectedSectionID unchanged.
            If _allSections.Count > 0 Then _selectedSectionID = _allSections(0).sectionID
        Catch ex As Exception
            Code.MsgBox("LoadSectionsFromDB: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DrawPage()
        Try
            pnlHost.SuspendLayout()
            ' Removes from the last index down so the remaining indexes stay valid. Each old card
            ' is disposed along with its child labels.
            For i = pnlHost.Controls.Count - 1 To 0 Step -1
                Dim c = pnlHost.Controls(i)
                pnlHost.Controls.RemoveAt(i)
                c.Dispose()
            Next

            Dim cardWidth As Integer = 148
            Dim margin As Integer = 10
            ' n cards fit when n*148 + (n-1)*10 <= width, so n = (width + 10) \ 158. Example:
            ' control width 800 gives a host of 720, and 730 \ 158 = 4 cards at x 0, 158, 316 and
            ' 474. A narrow panel still gets 1 card.
            _pageSize = Math.Max(1, (pnlHost.Width + margin) \ (cardWidth + margin))

            Dim xPos As Integer = 0
            ' Clamped to the last section, so the final page can be partial. With no sections
            ' endIndex is -1 and the loop does not run.
            Dim endIndex As Integer = Math.Min(_allSections.Count - 1,
                                               _pageStart + _pageSize - 1)
            For i = _pageStart To endIndex
                Dim secObj As SectionInfo = _allSections(i)
                Dim card As Panel = CreateCard(secObj, False)
                card.Left = xPos : card.Top = 6
                pnlHost.Controls.Add(card)
                xPos += card.Width + margin
            Next
            UpdateNavButtons()
        Catch ex As Exception
            Code.MsgBox("DrawPage: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Placed in Finally so layout resumes even when building a card fails.
            pnlHost.ResumeLayout()
        End Try
    End Sub

    Private Sub SectionCard_Click(sender As Object, e As EventArgs)
        Try
            Dim ctrl = TryCast(sender, Control)
            If ctrl Is Nothing OrElse ctrl.Tag Is Nothing Then Return
            Dim secID As Integer
            ' SafeInt turns bad values into 0, so 0 is treated as no section and ignored.
            If Integer.TryParse(ctrl.Tag.ToString(), secID) = False OrElse secID = 0 Then Return

            _selectedSectionID = secID
            ' Passing True also invalidates the cards inside the host, so each one repaints with
            ' the new selection.
            pnlHost.Invalidate(True)
            RaiseEvent SectionChanged(_selectedSectionID)
        Catch ex As Exception
            Code.MsgBox("SectionCard_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs)
        Try
            If _pageStart > 0 Then
                ' Steps back by the current page size, which after a resize can differ from the
                ' step used going forward. Example: start 3 with size 4 gives -1, which is clamped
                ' to 0.
                _pageStart -= _pageSize
                If _pageStart < 0 Then _pageStart = 0
                DrawPage()
            End If
        Catch ex As Exception
            Code.MsgBox("btnPrev_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs)
        Try
            Dim total As Integer = _allSections.Count
            Dim afterEnd As Integer = _pageStart + _pageSize
            ' Advances only when another section exists past this page. Example: with 10 sections
            ' and size 4, start goes 0 to 4 to 8, then 12 > 9 stops it. The page at 8 shows
            ' indexes 8 and 9.
            If afterEnd <= total - 1 Then
                _pageStart = afterEnd
                DrawPage()
            End If
        Catch ex As Exception
            Code.MsgBox("btnNext_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub UpdateNavButtons()
        Try
            Dim total As Integer = _allSections.Count
            ' Uses the same tests as the click handlers, so an arrow is disabled exactly when
            ' clicking it would do nothing.
            btnPrev.Enabled = (_pageStart > 0)
            Dim afterEnd As Integer = _pageStart + _pageSize
            btnNext.Enabled = (afterEnd <= total - 1)
        Catch ex As Exception
            Code.MsgBox("UpdateNavButtons: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 for Nothing, DBNull or any value Convert.ToInt32 rejects. It is used for database
    ''' fields and for card Tags.
    ''' </summary>
    Private Function SafeInt(val As Object) As Integer
        Try
            If val Is Nothing OrElse val Is DBNull.Value Then Return 0
            Return Convert.ToInt32(val)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string for Nothing, DBNull or a failed conversion.
    ''' </summary>
    Private Function SafeStr(val As Object) As String
        Try
            If val Is Nothing OrElse val Is DBNull.Value Then Return String.Empty
            Return Convert.ToString(val)
        Catch
            Return String.Empty
        End Try
    End Function

End Class
