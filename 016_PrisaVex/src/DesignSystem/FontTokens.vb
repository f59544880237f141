' Shared font settings for the interface: constants hold the Tahoma family and four point sizes,
' and each function combines them into a ready Font.
Imports System.Drawing

Namespace DesignSystem
	Public NotInheritable Class FontTokens
		Public Const BaseFamily As String = "Tahoma"
		Public Const FallbackFamily As String = "Segoe UI"
		Public Const BaseSize As Single = 9.0F
		Public Const SmallSize As Single = 8.0F
		Public Const TitleSize As Single = 14.0F
		Public Const HeadingSize As Single = 11.0F

		Private Sub New()
		End Sub

		''' <summary>
		''' Each call builds a new Font object, and Font is IDisposable, so the caller owns and
		''' disposes it. The sizes are in points because of GraphicsUnit.Point.
		''' </summary>
		Public Shared Function BaseFont() As Font
			Return New Font(BaseFamily, BaseSize, FontStyle.Regular, GraphicsUnit.Point)
		End Function

		Public Shared Function SmallFont() As Font
			Return New Font(BaseFamily, SmallSize, FontStyle.Regular, GraphicsUnit.Point)
		End Function

		Public Shared Function ButtonFont() As Font
			Return New Font(BaseFamily, BaseSize, FontStyle.Bold, GraphicsUnit.Point)
		End Function

		Public Shared Function HeadingFont() As Font
			Return New Font(BaseFamily, HeadingSize, FontStyle.Bold, GraphicsUnit.Point)
		End Function

		Public Shared Function TitleFont() As Font
			Return New Font(BaseFamily, TitleSize, FontStyle.Bold, GraphicsUnit.Point)
		End Function
	End Class
End Namespace
