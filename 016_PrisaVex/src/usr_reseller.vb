' Owner-draws each DataRow item in a list control, with its "name" column centred in the top half
' of the item and its "counter" column centred inside a 25-pixel circle below. Selected items use
' white text and circle, and the rest use ForeColor.
Imports System.Drawing.Drawing2D

Public Class usr_reseller
	''' <summary>
	''' Shared by every OnDrawItem call, which sets it to centre text both ways before drawing.
	''' </summary>
	Private fontstyle As New StringFormat

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		InitializeComponent()
		'Try a lot to increase perfromance
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		SetStyle(ControlStyles.ResizeRedraw, True)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Sub New(ByVal container As System.ComponentModel.IContainer)
		MyClass.New()
		If container IsNot Nothing Then
			' Adding the control to the container ties its disposal to the container's.
			container.Add(Me)
		End If
		'Try a lot to increase perfromance
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		SetStyle(ControlStyles.ResizeRedraw, True)
	End Sub

	Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
		fontstyle.Alignment = StringAlignment.Center
		fontstyle.LineAlignment = StringAlignment.Center
		e.DrawBackground()
		e.DrawFocusRectangle()
		If Items.Count > 0 Then
			If Not e.Index = -1 Then
				If TypeOf (Items(e.Index)) Is DataRow Then
					e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
					e.Graphics.SmoothingMode = SmoothingMode.HighQuality
					e.Graphics.CompositingMode = CompositingMode.SourceOver
					e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic

					e.Graphics.CompositingQuality = CompositingQuality.HighQuality

					e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
					' Top half only: Height 60 gives 30, with the division converted back to
					' Integer.
					Dim Textarea As New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height / 2)
					' For X=0, Width=100, Y=0, Height=60 this gives x=39.5, converted to 40, and
					' y=28, so the circle spans 40 to 65.
					Dim coreare As New Rectangle(e.Bounds.X + e.Bounds.Width / 2 - 10.5, e.Bounds.Y + e.Bounds.Height / 2 - 2, 25, 25)
					If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
						Using br As New SolidBrush(Color.White), pn As New Pen(Color.White, 1)
							e.Graphics.DrawString(Items(e.Index)("name"), Me.Font, br, Textarea, fontstyle)
							e.Graphics.DrawString(Items(e.Index)("counter"), Me.Font, br, coreare, fontstyle)
							e.Graphics.DrawEllipse(pn, coreare)
						End Using

					Else
						Using br As New SolidBrush(ForeColor), pn As New Pen(ForeColor, 1)
							e.Graphics.DrawString(Items(e.Index)("name"), Me.Font, br, Textarea, fontstyle)
							e.Graphics.DrawString(Items(e.Index)("counter"), Me.Font, br, coreare, fontstyle)
							e.Graphics.DrawEllipse(pn, coreare)
						End Using
					End If
					' The black outline is drawn last, on every DataRow item, whether selected or
					' not.
					e.Graphics.DrawRectangle(Pens.Black, e.Bounds)
				End If
			End If
		End If
	End Sub
End Class
