Imports System.Drawing.Drawing2D
Public Class usr_doctor_list
    ''' <summary>
    ''' Rows are always read from the first table of this data set; every hit test and index lookup
    ''' does nothing while it is Nothing.
    ''' </summary>
    Dim dst_ As DataSet
    ''' <summary>
    ''' Pairs a data row with the rectangle path that draw_img fills to highlight it.
    ''' </summary>
    Public Structure DataItem
        Dim dr As DataRow
        Dim ground_pth, lable_pth As GraphicsPath
    End Structure
    ''' <summary>
    ''' Assigning Nothing to either of these clears both fields, so a Nothing ground_pth is what
    ''' draw_img checks to skip that highlight.
    ''' </summary>
    Dim Selected_Item, Hovered_Item As DataItem

    ''' <summary>
    ''' Starts as a 10 by 10 bitmap so OnPaint has something to draw before draw_img has built the
    ''' real strip.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(10, 10)
    ''' <summary>
    ''' A negative X shifts the strip left so that a later page of buttons shows inside the control.
    ''' </summary>
    Dim img_location As Point = New Point(0, 0)
    Private btn_width As Integer = 100
    Private btn_height As Integer = 40

    Dim img_button_gpth, img_lable_gpth As System.Drawing.Drawing2D.GraphicsPath
    Dim str_format As New StringFormat

    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Paints the prebuilt strip bitmap at its scroll offset; all highlighting is baked into img by
    ''' draw_img, so a state change needs draw_img and then Refresh.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
        e.Graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        e.Graphics.DrawImage(img, img_location)
    End Sub
    Function Get_mouse_point() As Point
        ' Adds the hidden scroll distance to the image width, e.g. a 500 px image at X = -200
        ' gives (700, 0).
        Dim p As New Point(img.Width - img_location.X, 0)
        Return p
    End Function
    Public Property Button_Width As Integer
        Get
            Return btn_width

        End Get
        Set(value As Integer)
            btn_width = value
        End Set
    End Property
    Public Property Button_Height As Integer
        Get
            Return btn_height

        End Get
        Set(value As Integer)
            btn_height = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds img from scratch only while img_button_gpth is set: button outlines, then the hover
    ''' fill, then the selected fill over it, then the black label glyphs last so text stays on top.
    ''' </summary>
    Sub draw_img()

        If Not IsNothing(img_button_gpth) Then
            If Not IsNothing(img) Then img.Dispose()
            ' Two extra pixels keep the 1 px outline at the path's right and bottom edges inside
            ' the bitmap.
            img = New Bitmap(CInt(img_button_gpth.GetBounds.Width + 2), CInt(img_button_gpth.GetBounds.Height + 2))
            Dim g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.White)
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.SmoothingMode = SmoothingMode.HighQuality
            g.CompositingMode = CompositingMode.SourceOver
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.CompositingQuality = CompositingQuality.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

            ' The gradient runs vertically over one button height at mid button width; hover uses
            ' the reversed colours so it reads differently from the selection.
            Dim t_gradient As New LinearGradientBrush(New Point(Button_Width / 2, 0), New Point(Button_Width / 2, Button_Height), Color.SlateBlue, Color.White)
            Dim gren_pen As New Pen(t_gradient, 1)
            g.DrawPath(gren_pen, img_button_gpth)
            gren_pen.Dispose()
            t_gradient.Dispose()

            If Not IsNothing(Hovered_Item.ground_pth) Then
                Dim t_gradient2 As New LinearGradientBrush(New Point(Button_Width / 2, 0), New Point(Button_Width / 2, Button_Height), Color.White, Color.SlateBlue)
                g.FillPath(t_gradient2, Hovered_Item.ground_pth)
                t_gradient2.Dispose()
            End If

            If Not IsNothing(Selected_Item.ground_pth) Then
                Dim t_gradient2 As New LinearGradientBrush(New Point(Button_Width / 2, 0), New Point(Button_Width / 2, Button_Height), Color.SlateBlue, Color.White)
                g.FillPath(t_gradient2, Selected_Item.ground_pth)
                t_gradient2.Dispose()
            End If

            g.FillPath(Brushes.Black, img_lable_gpth)


            g.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Converts the click into strip coordinates, then selects the first row whose x column lies
    ''' within one button width either side of it.
    ''' </summary>
    Private Sub usr_doctorlist_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Dim p As Point


        If Not IsNothing(dst_) Then
            If img_location.X < 0 Then

                ' Example: Button_Width 100, click at X 250 with img_location.X -400 gives p.X
                ' 650, so rows with x from 550 to 750 match and the first in table order wins.
                p = New Point(e.X + img_location.X * -1, e.Y)
            Else
                p = New Point(e.X, e.Y)
            End If

            Dim dr() As DataRow = dst_.Tables(0).Select("x >=" & p.X - Button_Width & " and x  <=" & p.X + Button_Width)

            If dr.Length > 0 Then

                Selected_Item = Nothing
                Selected_Item.dr = dr(0)
                Selected_Item.ground_pth = New Drawing2D.GraphicsPath
                ' The rec column is expected to hold a rectangle; it becomes the highlight shape
                ' for this row.
                Selected_Item.ground_pth.AddRectangle(dr(0)("rec"))
                RaiseEvent _Selected_Item(dr(0))
                draw_img()
                Refresh()
            End If


        End If
    End Sub
    ''' <summary>
    ''' Clears the hover highlight so only the selection remains once the pointer leaves.
    ''' </summary>
    Private Sub usr_doctorlist_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Hovered_Item = Nothing
        draw_img()
        Refresh()
    End Sub
    Private Sub usr_doctorlist_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim p As Point

        If Not IsNothing(dst_) Then
            If img_location.X < 0 Then
                p = New Point(e.X + img_location.X * -1, e.Y)

            Else
                p = New Point(e.X, e.Y)
            End If

            Dim dr() As DataRow = dst_.Tables(0).Select("x >=" & p.X - Button_Width & " and x  <=" & p.X + Button_Width)
            If dr.Length > 0 Then

                ' The old hover path is disposed before being replaced, since each move over a
                ' button builds a new one.
                If Not IsNothing(Hovered_Item.ground_pth) Then Hovered_Item.ground_pth.Dispose()
                Hovered_Item = Nothing
                Hovered_Item.dr = dr(0)
                Hovered_Item.ground_pth = New Drawing2D.GraphicsPath
                Hovered_Item.ground_pth.AddRectangle(dr(0)("rec"))
                RaiseEvent _Hovered_Item(dr(0))
                draw_img()
                Refresh()
            End If


        End If
    End Sub
    Public Event _Selected_Item(dr As DataRow)
    Public Event _Hovered_Item(dr As DataRow)
    ''' <summary>
    ''' Reads the selected row's index column, or -1 with no selection; setting a value with no
    ''' matching index row leaves the selection unchanged.
    ''' </summary>
    Public Property Selected_Index As Integer
        Get
            If Not IsNothing(Selected_Item.dr) Then
                Return Selected_Item.dr("index")
            Else
                Return -1
            End If

        End Get
        Set(ByVal value As Integer)


            If Not IsNothing(dst_) Then

                Dim dr() As DataRow = dst_.Tables(0).Select("index=" & value)

                If dr.Length > 0 Then
                    Selected_Item = Nothing
                    Selected_Item.dr = dr(0)
                    Selected_Item.ground_pth = New Drawing2D.GraphicsPath
                    Selected_Item.ground_pth.AddRectangle(dr(0)("rec"))
                    RaiseEvent _Selected_Item(dr(0))
                    ' Scrolls before redrawing so the newly selected button lands on the visible
                    ' page.
                    Set_Visible_Item(value)
                    draw_img()
                    Refresh()
                End If


            End If
        End Set
    End Property
    ''' <summary>
    ''' Splits the strip into pages of Width / Button_Width buttons and scrolls to the page holding
    ''' index; indexes on the first page reset the offset to 0.
    ''' </summary>
    Public Sub Set_Visible_Item(index As Integer)
        Dim img_count As Integer = Me.Width / Button_Width
        Dim page_count As Single = Math.Round(Item_Count / (img_count - 1), 0, MidpointRounding.AwayFromZero)
        ' Example: Width 450 and Button_Width 100 give img_count 4 (4.5 rounds to even), so index
        ' 9 lands on page 2 and the offset becomes -900.
        Current_Page = index \ img_count


        If index > img_count - 1 Then

            Dim x As Integer

            If img_location.X < 0 Then
                x = img_location.X * -1
            Else
                x = img_location.X
            End If
            Dim x1 As Integer = (x + Button_Width) + Selected_Item.dr("x")
            Dim x2 As Integer = x + Me.Width

            Dim x3 As Integer = Selected_Item.dr("index") * Button_Width
            If x1 > x2 Or x1 <= x2 Then

                img_location.X = (Current_Page * Me.Width) * -1
            End If

        Else
            img_location.X = 0

        End If


    End Sub
    Private Sub usr_doctor_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ParentForm must already be set when Load runs, otherwise this line throws.
        ParentForm.KeyPreview = True
    End Sub
    Private Sub usr_doctor_list_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Right
                ' Stepping past the last index finds no row, so the selection simply stays on the
                ' last item.
                Selected_Index = Selected_Index + 1
            Case Keys.Left
                Selected_Index = Selected_Index - 1
        End Select
    End Sub
    Public ReadOnly Property Item_Count As Integer
        Get
            If Not IsNothing(dst_) Then
                ' Returns one less than the row count, so both an empty table and a single row
                ' give 0.
                Return dst_.Tables(0).Rows.Count - 1
            Else
                Return 0

            End If
        End Get
    End Property
    Public ReadOnly Property SelectedValue As Integer
        Get
            If Not IsNothing(Selected_Item.dr) Then
                ' The emp_id column is read from the selected row; 0 means nothing is selected.
                Return Selected_Item.dr("emp_id")
            Else
                Return 0

            End If
        End Get
    End Property
    ''' <summary>
    ''' Set by Set_Visible_Item and used only there to compute the scroll offset.
    ''' </summary>
    Dim Current_Page As Integer = 0

End Class
